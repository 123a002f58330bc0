' Builds configured ExchangeService clients for EWS and looks up mail folders by display name.
' Each login overload either gets an app-only OAuth token from Azure AD and impersonates the given
' SMTP address, or uses plain username and password credentials. The token comes from a
' certificate in the user store, a certificate file, or a client secret. Overloads with a url
' argument target that endpoint, and the rest use a fixed Exchange Online EWS endpoint. The
' returned service is then passed to GetFolderId, which reads the shared UsePublicFolders flag to
' pick its starting root. Login failures are rethrown with a fixed prefix, while folder lookup
' failures yield Nothing.
Imports Microsoft.Exchange.WebServices
Imports Microsoft.Exchange.WebServices.Data
Imports Microsoft.Exchange.WebServices.Autodiscover
Imports System.Security.Cryptography.X509Certificates
Imports Microsoft.IdentityModel.Clients.ActiveDirectory

Public Class Exchange
    ''' <summary>
    ''' Process-wide switch read by GetFolderId only when no parent folder is given: True searches
    ''' under the public folders root, False under the mailbox's message folder root. Being Shared,
    ''' changing it affects every later lookup from any caller or thread.
    ''' </summary>
    Public Shared UsePublicFolders As Boolean = False

    ''' <summary>
    ''' App-only login with a certificate from the current user's personal store, found by subject
    ''' name via FindCert; requests go to the fixed Exchange Online EWS endpoint as the impersonated
    ''' username.
    ''' </summary>
    Public Shared Function LoginOAuthCert(clientId As String, tenantId As String, certName As String, username As String) As ExchangeService
        Try
            'connect to DE
            Dim Certificate As X509Certificate2 = FindCert(certName)

            'test for cert
            If Certificate Is Nothing Then
                ' Thrown inside the Try, so the caller sees it wrapped with the connect prefix
                ' from the catch below.
                Throw New Exception("Could not find certificate """ + certName + """ on this machine.")
            End If

            Dim authority As String = "https://login.microsoftonline.com/" & tenantId
            ' Authority validation is turned off (False), so the tenant authority is used as
            ' given.
            Dim authContext As New AuthenticationContext(authority, False)
            Dim ClientAssertionCert As New ClientAssertionCertificate(clientId, Certificate)
            Dim resource As String = "https://outlook.office365.com"
            ' Client-credentials flow: the app proves itself with the certificate and gets a token
            ' for Exchange Online, not for any user. .Result blocks until the token arrives, and a
            ' failure surfaces as an AggregateException, which the catch below wraps.
            Dim tokenResult = authContext.AcquireTokenAsync(resource, ClientAssertionCert).Result
            Dim token As String = tokenResult.AccessToken


            Dim EWS As New ExchangeService(ExchangeVersion.Exchange2013_SP1)
            EWS.Url = New Uri("https://outlook.office365.com/ews/exchange.asmx")
            ' The token string is fixed into the credentials and nothing here renews it, so once
            ' it expires a new login call is needed.
            EWS.Credentials = New OAuthCredentials(token)
            EWS.TraceEnabled = False
            ' An app-only token has no user of its own, so every EWS call made with this service
            ' acts as this SMTP address through impersonation.
            EWS.ImpersonatedUserId = New ImpersonatedUserId(ConnectingIdType.SmtpAddress, username)


            'verify impersonation
            With EWS
                ' HttpHeaders is a dictionary whose Add throws on a duplicate key, so any earlier
                ' value is removed first. X-AnchorMailbox routes requests to the username's
                ' mailbox, and X-PublicFolderMailbox is set to the same address.
                If .HttpHeaders.ContainsKey("X-AnchorMailbox") Then
                    .HttpHeaders.Remove("X-AnchorMailbox")
                End If
                .HttpHeaders.Add("X-AnchorMailbox", username)
                If .HttpHeaders.ContainsKey("X-PublicFolderMailbox") Then
                    .HttpHeaders.Remove("X-PublicFolderMailbox")
                End If
                .HttpHeaders.Add("X-PublicFolderMailbox", username)
            End With

            'return
            Return (EWS)
        Catch ex As Exception
            ' Only the message is carried over; the new exception has no inner exception, so the
            ' original type and stack trace are lost.
            Throw New Exception("Could not connect to Exchange: " & ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Same as the certificate-store login above, but sends requests to the caller's EWS url. An
    ''' ill-formed url makes New Uri throw, which is wrapped as a connect failure.
    ''' </summary>
    Public Shared Function LoginOAuthCert(url As String, clientId As String, tenantId As String, certName As String, username As String) As ExchangeService
        Try
            'connect to DE
            Dim Certificate As X509Certificate2 = FindCert(certName)

            'test for cert
            If Certificate Is Nothing Then
                Throw New Exception("Could not find certificate """ + certName + """ on this machine.")
            End If

            Dim authority As String = "https://login.microsoftonline.com/" & tenantId
            Dim authContext As New AuthenticationContext(authority, False)
            Dim ClientAssertionCert As New ClientAssertionCertificate(clientId, Certificate)
            Dim resource As String = "https://outlook.office365.com"
            Dim tokenResult = authContext.AcquireTokenAsync(resource, ClientAssertionCert).Result
            Dim token As String = tokenResult.AccessToken


            Dim EWS As New ExchangeService(ExchangeVersion.Exchange2013_SP1)
            EWS.Url = New Uri(url)
            EWS.Credentials = New OAuthCredentials(token)
            EWS.TraceEnabled = False
            EWS.ImpersonatedUserId = New ImpersonatedUserId(ConnectingIdType.SmtpAddress, username)


            'verify impersonation
            With EWS
                If .HttpHeaders.ContainsKey("X-AnchorMailbox") Then
                    .HttpHeaders.Remove("X-AnchorMailbox")
                End If
                .HttpHeaders.Add("X-AnchorMailbox", username)
                If .HttpHeaders.ContainsKey("X-PublicFolderMailbox") Then
                    .HttpHeaders.Remove("X-PublicFolderMailbox")
                End If
                .HttpHeaders.Add("X-PublicFolderMailbox", username)
            End With

            'return
            Return (EWS)
        Catch ex As Exception
            Throw New Exception("Could not connect to Exchange: " & ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Certificate login that loads the certificate and its private key from a password-protected
    ''' file into the current user's key set instead of reading the store. A missing file or wrong
    ''' password throws from the constructor and is wrapped.
    ''' </summary>
    Public Shared Function LoginOAuthCertFile(clientId As String, tenantId As String, certFilePath As String, certPassword As String, username As String) As ExchangeService
        Try
            'connect to DE
            Dim Certificate As X509Certificate2 = New X509Certificate2(certFilePath, certPassword, X509KeyStorageFlags.UserKeySet)

            'test for cert
            If Certificate Is Nothing Then
                Throw New Exception("Could not find certificate """ + certFilePath + """ on this machine.")
            End If

            Dim authority As String = "https://login.microsoftonline.com/" & tenantId
            Dim authContext As New AuthenticationContext(authority, False)
            Dim ClientAssertionCert As New ClientAssertionCertificate(clientId, Certificate)
            Dim resource As String = "https://outlook.office365.com"
            Dim tokenResult = authContext.AcquireTokenAsync(resource, ClientAssertionCert).Result
            Dim token As String = tokenResult.AccessToken


            Dim EWS As New ExchangeService(ExchangeVersion.Exchange2013_SP1)
            EWS.Url = New Uri("https://outlook.office365.com/ews/exchange.asmx")
            EWS.Credentials = New OAuthCredentials(token)
            EWS.TraceEnabled = False
            EWS.ImpersonatedUserId = New ImpersonatedUserId(ConnectingIdType.SmtpAddress, username)


            'verify impersonation
            With EWS
                If .HttpHeaders.ContainsKey("X-AnchorMailbox") Then
                    .HttpHeaders.Remove("X-AnchorMailbox")
                End If
                .HttpHeaders.Add("X-AnchorMailbox", username)
                If .HttpHeaders.ContainsKey("X-PublicFolderMailbox") Then
                    .HttpHeaders.Remove("X-PublicFolderMailbox")
                End If
                .HttpHeaders.Add("X-PublicFolderMailbox", username)
            End With

            'return
            Return (EWS)
        Catch ex As Exception
            Throw New Exception("Could not connect to Exchange: " & ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' File-certificate login against the caller's EWS url; otherwise identical to the overload
    ''' above.
    ''' </summary>
    Public Shared Function LoginOAuthCertFile(url As String, clientId As String, tenantId As String, certFilePath As String, certPassword As String, username As String) As ExchangeService
        Try
            'connect to DE
            Dim Certificate As X509Certificate2 = New X509Certificate2(certFilePath, certPassword, X509KeyStorageFlags.UserKeySet)

            'test for cert
            If Certificate Is Nothing Then
                Throw New Exception("Could not find certificate """ + certFilePath + """ on this machine.")
            End If

            Dim authority As String = "https://login.microsoftonline.com/" & tenantId
            Dim authContext As New AuthenticationContext(authority, False)
            Dim ClientAssertionCert As New ClientAssertionCertificate(clientId, Certificate)
            Dim resource As String = "https://outlook.office365.com"
            Dim tokenResult = authContext.AcquireTokenAsync(resource, ClientAssertionCert).Result
            Dim token As String = tokenResult.AccessToken


            Dim EWS As New ExchangeService(ExchangeVersion.Exchange2013_SP1)
            EWS.Url = New Uri(url)
            EWS.Credentials = New OAuthCredentials(token)
            EWS.TraceEnabled = False
            EWS.ImpersonatedUserId = New ImpersonatedUserId(ConnectingIdType.SmtpAddress, username)


            'verify impersonation
            With EWS
                If .HttpHeaders.ContainsKey("X-AnchorMailbox") Then
                    .HttpHeaders.Remove("X-AnchorMailbox")
                End If
                .HttpHeaders.Add("X-AnchorMailbox", username)
                If .HttpHeaders.ContainsKey("X-PublicFolderMailbox") Then
                    .HttpHeaders.Remove("X-PublicFolderMailbox")
                End If
                .HttpHeaders.Add("X-PublicFolderMailbox", username)
            End With

            'return
            Return (EWS)
        Catch ex As Exception
            Throw New Exception("Could not connect to Exchange: " & ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' App-only login using a client secret instead of a certificate; token, endpoint,
    ''' impersonation and headers are handled as in the certificate logins.
    ''' </summary>
    Public Shared Function LoginOAuthSecret(clientId As String, tenantId As String, secret As String, username As String) As ExchangeService
        Try
            'connect to DE
            Dim authority As String = "https://login.microsoftonline.com/" & tenantId
            Dim authContext As New AuthenticationContext(authority, False)
            ' ClientCredential sends the secret itself to Azure AD, whereas the certificate
            ' overloads sign an assertion with the private key.
            Dim ClientAssertionCreds As New ClientCredential(clientId, secret)
            Dim resource As String = "https://outlook.office365.com"
            Dim tokenResult = authContext.AcquireTokenAsync(resource, ClientAssertionCreds).Result
            Dim token As String = tokenResult.AccessToken


            Dim EWS As New ExchangeService(ExchangeVersion.Exchange2013_SP1)
            EWS.Url = New Uri("https://outlook.office365.com/ews/exchange.asmx")
            EWS.Credentials = New OAuthCredentials(token)
            EWS.TraceEnabled = False
            EWS.ImpersonatedUserId = New ImpersonatedUserId(ConnectingIdType.SmtpAddress, username)


            'verify impersonation
            With EWS
                If .HttpHeaders.ContainsKey("X-AnchorMailbox") Then
                    .HttpHeaders.Remove("X-AnchorMailbox")
                End If
                .HttpHeaders.Add("X-AnchorMailbox", username)
                If .HttpHeaders.ContainsKey("X-PublicFolderMailbox") Then
                    .HttpHeaders.Remove("X-PublicFolderMailbox")
                End If
                .HttpHeaders.Add("X-PublicFolderMailbox", username)
            End With

            'return
            Return (EWS)
        Catch ex As Exception
            Throw New Exception("Could not connect to Exchange: " & ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Client-secret login against the caller's EWS url; otherwise identical to the overload above.
    ''' </summary>
    Public Shared Function LoginOAuthSecret(url As String, clientId As String, tenantId As String, secret As String, username As String) As ExchangeService
        Try
            'connect to DE
            Dim authority As String = "https://login.microsoftonline.com/" & tenantId
            Dim authContext As New AuthenticationContext(authority, False)
            Dim ClientAssertionCreds As New ClientCredential(clientId, secret)
            Dim resource As String = "https://outlook.office365.com"
            Dim tokenResult = authContext.AcquireTokenAsync(resource, ClientAssertionCreds).Result
            Dim token As String = tokenResult.AccessToken


            Dim EWS As New ExchangeService(ExchangeVersion.Exchange2013_SP1)
            EWS.Url = New Uri(url)
            EWS.Credentials = New OAuthCredentials(token)
            EWS.TraceEnabled = False
            EWS.ImpersonatedUserId = New ImpersonatedUserId(ConnectingIdType.SmtpAddress, username)


            'verify impersonation
            With EWS
                If .HttpHeaders.ContainsKey("X-AnchorMailbox") Then
                    .HttpHeaders.Remove("X-AnchorMailbox")
                End If
                .HttpHeaders.Add("X-AnchorMailbox", username)
                If .HttpHeaders.ContainsKey("X-PublicFolderMailbox") Then
                    .HttpHeaders.Remove("X-PublicFolderMailbox")
                End If
                .HttpHeaders.Add("X-PublicFolderMailbox", username)
            End With

            'return
            Return (EWS)
        Catch ex As Exception
            Throw New Exception("Could not connect to Exchange: " & ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Username and password login to the fixed endpoint. No impersonation is set, so calls run as
    ''' the signed-in user, and both routing headers point at that same account.
    ''' </summary>
    Public Shared Function Login(username As String, password As String) As ExchangeService
        Try
            'connect to DE
            Dim EWS As New ExchangeService(ExchangeVersion.Exchange2013_SP1)
            EWS.Url = New Uri("https://outlook.office365.com/ews/exchange.asmx")
            ' The domain is empty, so the username alone identifies the account.
            EWS.Credentials = New WebCredentials(username, password, "")
            EWS.TraceEnabled = False

            'verify impersonation
            With EWS
                If .HttpHeaders.ContainsKey("X-AnchorMailbox") Then
                    .HttpHeaders.Remove("X-AnchorMailbox")
                End If
                .HttpHeaders.Add("X-AnchorMailbox", username)
                If .HttpHeaders.ContainsKey("X-PublicFolderMailbox") Then
                    .HttpHeaders.Remove("X-PublicFolderMailbox")
                End If
                .HttpHeaders.Add("X-PublicFolderMailbox", username)
            End With

            'return
            Return (EWS)
        Catch ex As Exception
            Throw New Exception("Could not connect to Exchange: " & ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Username and password login against the caller's EWS url; otherwise identical to the
    ''' overload above.
    ''' </summary>
    Public Shared Function Login(url As String, username As String, password As String) As ExchangeService
        Try
            'connect to DE
            Dim EWS As New ExchangeService(ExchangeVersion.Exchange2013_SP1)
            EWS.Url = New Uri(url)
            EWS.Credentials = New WebCredentials(username, password, "")
            EWS.TraceEnabled = False

            'verify impersonation
            With EWS
                If .HttpHeaders.ContainsKey("X-AnchorMailbox") Then
                    .HttpHeaders.Remove("X-AnchorMailbox")
                End If
                .HttpHeaders.Add("X-AnchorMailbox", username)
                If .HttpHeaders.ContainsKey("X-PublicFolderMailbox") Then
                    .HttpHeaders.Remove("X-PublicFolderMailbox")
                End If
                .HttpHeaders.Add("X-PublicFolderMailbox", username)
            End With

            'return
            Return (EWS)
        Catch ex As Exception
            Throw New Exception("Could not connect to Exchange: " & ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Returns the first certificate in the current user's personal store whose subject name
    ''' matches certName. Returns Nothing when none matches or the store cannot be opened or
    ''' searched.
    ''' </summary>
    Private Shared Function FindCert(certName As String) As X509Certificate2
        Dim foundCert As X509Certificate2 = Nothing, foundCerts As X509Certificate2Collection = New X509Certificate2Collection()

        'Declare objects for finding the certificate
        Dim store As New X509Store(StoreName.My, StoreLocation.CurrentUser)

        Try
            'Find the certificate in the user's personal store
            store.Open(OpenFlags.ReadOnly)
            ' validOnly is False, so expired or untrusted certificates are returned too. With
            ' several matches, only the first in the collection is used.
            foundCerts = store.Certificates.Find(X509FindType.FindBySubjectName, certName, False)

            If foundCerts.Count = 0 Then
                foundCert = Nothing
            Else
                foundCert = foundCerts.Item(0)
            End If
        Catch
            ' do nothing
        End Try

        ' Closed after the Try, so the store is released whether the search succeeded or threw.
        store.Close()

        Return foundCert
    End Function

    ''' <summary>
    ''' Looks up folderName directly under the mailbox root chosen by UsePublicFolders, with no
    ''' parent folder.
    ''' </summary>
    Public Shared Function GetFolderId(ByVal EWS As ExchangeService, mailboxOrUsername As String, folderName As String) As FolderId
        Return GetFolderId(EWS, mailboxOrUsername, folderName, Nothing)
    End Function

    ''' <summary>
    ''' Returns the Id of the first direct child of the start folder whose DisplayName equals
    ''' folderName, or Nothing. Every exception, including the validation ones thrown here, is
    ''' caught below, so callers only ever see Nothing on failure and never the message.
    ''' </summary>
    Public Shared Function GetFolderId(ByVal EWS As ExchangeService, mailboxOrUsername As String, folderName As String, parentFolderId As FolderId) As FolderId
        Try
            'try to login
            If EWS Is Nothing Then
                Throw New Exception("You must login to Exchange first!")
            End If

            'validate inputs
            If mailboxOrUsername Is Nothing OrElse mailboxOrUsername.Trim() = "" Then
                ' A blank mailbox is allowed when a parent folder is given, since the parent Id
                ' already identifies where to look.
                If parentFolderId Is Nothing Then
                    Throw New Exception("One of Mailbox/Username or Parent Folder Id must be provided!")
                End If
            End If

            If folderName Is Nothing OrElse folderName.Trim() = "" Then
                Throw New Exception("Folder Name must be provided!")
            End If

            'define root folder
            Dim RootFolderId As FolderId = Nothing

            'if trying to get inside of a folder
            If parentFolderId IsNot Nothing Then
                ' A parent Id takes priority, and mailboxOrUsername is then ignored. Binding costs
                ' one server round trip and throws, ending in Nothing, when the parent cannot be
                ' reached.
                RootFolderId = Folder.Bind(EWS, parentFolderId).Id
            Else
                'if looking in a well defined folder
                RootFolderId = New FolderId(If(UsePublicFolders, Global.Microsoft.Exchange.WebServices.Data.WellKnownFolderName.PublicFoldersRoot, Global.Microsoft.Exchange.WebServices.Data.WellKnownFolderName.MsgFolderRoot), mailboxOrUsername)
            End If

            'define view
            Dim FolderView As FolderView = New FolderView(100)
            ' Only the Id and DisplayName are fetched, which is all the match below needs.
            FolderView.PropertySet = New PropertySet(BasePropertySet.IdOnly, FolderSchema.DisplayName)
            ' Shallow means only direct children are searched. With FolderView(100), at most the
            ' first 100 children are examined, so a matching folder placed after them is not
            ' found.
            FolderView.Traversal = FolderTraversal.Shallow

            'get results
            Dim FindFolderResults As FindFoldersResults = EWS.FindFolders(RootFolderId, FolderView)

            ' Example: with children Inbox, Archive and Invoices and folderName "Invoices", the
            ' third entry matches and its Id is returned. folderName is trimmed only for the blank
            ' check, so " Invoices" with a leading space would not match.
            For Each Folder As Folder In FindFolderResults
                'find folder then exit
                If Folder.DisplayName = folderName Then
                    Return (Folder.Id)
                End If
            Next
        Catch ex As Exception
            'swallow
        End Try

        'if we failed return nothing
        Return (Nothing)
    End Function

End Class

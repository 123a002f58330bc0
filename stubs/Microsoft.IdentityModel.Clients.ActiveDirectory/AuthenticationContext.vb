' Stand-in for Microsoft.IdentityModel.Clients.ActiveDirectory (Azure AD sign-in, ADAL): the
' service can't be had here, and the real library only talks to the fixed sign-in host. This one
' signs nobody in: it hands out a new token for every request, with only the members ElnoTra calls.
Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' The token authority of one tenant. The authority text is kept but never contacted.
''' </summary>
Public Class AuthenticationContext
    Public ReadOnly Property Authority As String

    Public Sub New(authority As String, validateAuthority As Boolean)
        If authority Is Nothing OrElse authority.Trim() = "" Then Throw New ArgumentNullException(NameOf(authority))
        Me.Authority = authority
    End Sub

    Public Function AcquireTokenAsync(resource As String, clientCredential As ClientCredential) As Task(Of AuthenticationResult)
        Return Issue(resource, clientCredential.ClientId)
    End Function

    Public Function AcquireTokenAsync(resource As String, clientCertificate As ClientAssertionCertificate) As Task(Of AuthenticationResult)
        Return Issue(resource, clientCertificate.ClientId)
    End Function

    ' A token is opaque to its callers: here it names the authority, client and resource and is
    ' made unique by a new Guid.
    Private Function Issue(resource As String, clientId As String) As Task(Of AuthenticationResult)
        If resource Is Nothing OrElse resource.Trim() = "" Then Throw New ArgumentNullException(NameOf(resource))
        Dim token As String = Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(Authority & "|" & clientId & "|" & resource & "|" & Guid.NewGuid().ToString("N")))
        Return Task.FromResult(New AuthenticationResult(token))
    End Function
End Class

Public Class AuthenticationResult
    Public ReadOnly Property AccessToken As String

    Friend Sub New(accessToken As String)
        Me.AccessToken = accessToken
    End Sub
End Class

''' <summary>
''' An application's id and secret. A blank id is refused, as the real library does.
''' </summary>
Public Class ClientCredential
    Public ReadOnly Property ClientId As String

    Public Sub New(clientId As String, clientSecret As String)
        If clientId Is Nothing OrElse clientId.Trim() = "" Then Throw New ArgumentNullException(NameOf(clientId))
        Me.ClientId = clientId
    End Sub
End Class

''' <summary>
''' An application's id and certificate.
''' </summary>
Public Class ClientAssertionCertificate
    Public ReadOnly Property ClientId As String

    Public Sub New(clientId As String, certificate As X509Certificate2)
        If clientId Is Nothing OrElse clientId.Trim() = "" Then Throw New ArgumentNullException(NameOf(clientId))
        If certificate Is Nothing Then Throw New ArgumentNullException(NameOf(certificate))
        Me.ClientId = clientId
    End Sub
End Class

''' <summary>
''' Holds the settings for logging in to the IDO request service and turns them into the service
''' address. The settings come either from the six-element array returned by
''' DemoCredentials.GetCredentials or from a runtime URL plus an explicit username, password and
''' config. ToString rebuilds the request service address from HTTPS, Host and ConfigGroup, and
''' IsValid checks the fields needed to log in.
''' </summary>
Public Class LoginDef
    Public Property HTTPS As Boolean
    Public Property Host As String
    Public Property ConfigGroup As String
    Public Property Username As String
    Public Property Password As String
    Public Property Config As String

    Public ReadOnly Property IsValid As Boolean
        Get
            ' Password and ConfigGroup are not checked, so a blank password or group still counts
            ' as valid; And evaluates all three comparisons.
            Return Host.Trim <> "" And Username.Trim <> "" And Config.Trim <> ""
        End Get
    End Property

    Public Sub New()
        Dim cred() As String = DemoCredentials.GetCredentials()
        ' HTTPS is set only when element 0 equals "True" exactly, since the comparison is
        ' case-sensitive.
        Me.HTTPS = (cred(0) = Boolean.TrueString)
        Me.Host = cred(1)
        Me.ConfigGroup = cred(2)
        Me.Username = cred(3)
        Me.Password = cred(4)
        Me.Config = cred(5)
    End Sub

    ''' <param name="runtimeUrl">The url that includes the scheme, host and optionally the configgroup query parameter</param>
    ''' <param name="username">Username to use when logging in</param>
    ''' <param name="password">Password to use when logging in</param>
    ''' <param name="config">Runtimeconfig parameter to use when logging in</param>
    Public Sub New(runtimeUrl As String, username As String, password As String, config As String)
        Dim uri As New Uri(runtimeUrl)
        Me.HTTPS = (uri.Scheme.ToLower = "https")
        Me.Host = uri.Host.ToLower
        Me.ConfigGroup = ""
        Dim q As String = uri.Query.Trim
        If q.StartsWith("?") Then
            q = q.Remove(0, 1)
        End If

        If q <> "" Then
            Dim params() As String = q.Split(New Char() {"&"c}, StringSplitOptions.RemoveEmptyEntries)
            For Each p As String In params
                ' The key match ignores case but the value keeps it: "ConfigGroup=Main&x=1" gives
                ' ConfigGroup "Main"; if the key repeats, the last non-empty value wins.
                If p.ToLower.StartsWith("configgroup=") Then
                    ' Takes the text between the first and any second "=", so "configgroup=a=b"
                    ' yields "a".
                    Dim value As String = p.Split("="c)(1)
                    If Not String.IsNullOrEmpty(value) Then
                        Me.ConfigGroup = value
                    End If
                End If
            Next
        End If
        Me.Username = username
        Me.Password = password
        Me.Config = config
    End Sub

    Public Overrides Function ToString() As String
        Dim r As String = ""
        If Me.HTTPS Then
            r &= "https://"
        Else
            r &= "http://"
        End If
        ' A blank host falls back to localhost, and the fixed request service path always follows
        ' the host.
        If Me.Host.Trim = "" Then
            r &= "localhost"
        Else
            r &= Me.Host.ToLower
        End If
        r &= "/idorequestservice/requestservice.aspx"
        If Not Me.ConfigGroup.Trim = "" Then
            r &= "?configgroup=" & Me.ConfigGroup.Trim
        End If
        Return r
    End Function


End Class

Imports System.Net
Imports System.Web.Script.Serialization
''' <summary>
''' Fetches demo login details and currency rates from a vendor web service over HTTP GET, sending a
''' fixed Basic authorization header built from the program's name. The demo-credential calls go
''' through one shared request routine and deserialize the JSON reply into a Credentials object. The
''' currency call turns a JSON array into a typed DataTable. Neither public call throws: any failure
''' gives an empty Credentials or a table with columns but no rows.
''' </summary>
Public Class SkyApiFunctions
    ''' <summary>
    ''' Used both as the Basic user name and as the text whose MD5 forms the password.
    ''' </summary>
    Private Const PROGRAM_NAME As String = "Excelerator"
    ' The setting SkyApiBaseUrl in the program's .config replaces the address of the service.
    Private Shared ReadOnly Property BASE_URL As String
        Get
            ' The fallback address applies only when the setting is absent; an empty setting is
            ' used as is.
            Return If(System.Configuration.ConfigurationManager.AppSettings("SkyApiBaseUrl"), "http://credentials.example/api")
        End Get
    End Property

    ''' <summary>
    ''' JavaScriptSerializer fills these by property name, so a reply that lacks a field leaves that
    ''' field at the default shown.
    ''' </summary>
    Public Class Credentials
        Public Property HTTPS As Boolean = False
        Public Property Host As String = ""
        Public Property ConfigGroup As String = ""
        Public Property Username As String = ""
        Public Property Password As String = ""
        Public Property Config As String = ""

        Public Overrides Function ToString() As String
            Return "http" & IIf(HTTPS, "s", "") & "://" & Host & "/IDORequestService/RequestService.aspx" & IIf(String.IsNullOrEmpty(ConfigGroup), "", "?ConfigGroup=" & ConfigGroup)
        End Function
    End Class

    Public Shared Async Function GetDemoUserCredentials() As Task(Of Credentials)
        Return Await GetDemoCredentials(BASE_URL & "/Credentials/Demo")
    End Function

    Public Shared Async Function GetDemoAdminCredentials() As Task(Of Credentials)
        Return Await GetDemoCredentials(BASE_URL & "/Credentials/Admin")
    End Function


    ''' <summary>
    ''' The Basic authorization that the vendor's service takes: the program's name and the MD5 of it.
    ''' </summary>
    Private Shared Function Authorization() As String
        Dim strHash As String = ""
        Dim toEncrypt As Byte()
        Dim md5Obj As New System.Security.Cryptography.MD5CryptoServiceProvider()
        ' GetBytes gives UTF-16 little-endian bytes, two per character, with no byte order mark,
        ' so the hash covers exactly the name's characters.
        toEncrypt = New System.Text.UnicodeEncoding(False, True).GetBytes(PROGRAM_NAME)
        toEncrypt = md5Obj.ComputeHash(toEncrypt)
        For Each ab As Byte In toEncrypt
            ' "x2" writes each byte as two lowercase hex digits, so the 16-byte MD5 becomes a
            ' 32-character string.
            strHash += ab.ToString("x2")
        Next
        ' The header value is "Basic " followed by the Base64 of "name:hash".
        Return "Basic " & Convert.ToBase64String(System.Text.Encoding.GetEncoding("ISO-8859-1").GetBytes(PROGRAM_NAME & ":" & strHash))
    End Function

    Private Shared Async Function GetDemoCredentials(url As String) As Task(Of Credentials)
        Dim rVal As New Credentials
        Try
            Dim request As HttpWebRequest = HttpWebRequest.Create(url)
            request.ContentType = "application/json"
            request.Method = "GET"
            request.Timeout = Integer.MaxValue
            request.ReadWriteTimeout = Integer.MaxValue
            request.ContinueTimeout = Integer.MaxValue
            request.Headers.Add("Authorization", Authorization())
            ' Error statuses make GetResponseAsync throw a WebException, which lands in the Catch
            ' below.
            Using response As HttpWebResponse = Await request.GetResponseAsync
                ' A success code other than 200 skips parsing and returns the all-default
                ' Credentials.
                If response.StatusCode = HttpStatusCode.OK Then
                    Using sr = New System.IO.StreamReader(response.GetResponseStream())
                        Dim txt As String = sr.ReadToEnd
                        Dim serializer As New JavaScriptSerializer()
                        rVal = serializer.Deserialize(Of Credentials)(txt)
                    End Using
                End If
            End Using
        Catch
            rVal = New Credentials
        End Try
        Return rVal
    End Function

    ''' <summary>
    ''' The current currency rates from the vendor's service, all of them or only those from and to
    ''' the given codes, in the columns FromCurrCode, ToCurrCode, BuyRate, SellRate, EffDate and
    ''' UserCode. A failed request gives an empty table.
    ''' </summary>
    Public Shared Async Function GetCurrencyRates(fromCurrCode As String, toCurrCode As String) As Task(Of DataTable)
        Dim rVal As New DataTable("CurrencyRates")
        rVal.Columns.Add("FromCurrCode", GetType(String))
        rVal.Columns.Add("ToCurrCode", GetType(String))
        rVal.Columns.Add("BuyRate", GetType(Decimal))
        rVal.Columns.Add("SellRate", GetType(Decimal))
        rVal.Columns.Add("EffDate", GetType(DateTime))
        rVal.Columns.Add("UserCode", GetType(String))
        Try
            Dim url As String = BASE_URL & "/CurrencyRates"
            ' A filter is sent when either code is given. For example, from "USD" with to Nothing
            ' gives "?from=USD&to=", so the missing side goes as an empty parameter.
            If Not String.IsNullOrEmpty(fromCurrCode) OrElse Not String.IsNullOrEmpty(toCurrCode) Then
                url += "?from=" & Uri.EscapeDataString(If(fromCurrCode, "")) & "&to=" & Uri.EscapeDataString(If(toCurrCode, ""))
            End If

            Dim request As HttpWebRequest = HttpWebRequest.Create(url)
            request.ContentType = "application/json"
            request.Method = "GET"
            request.Headers.Add("Authorization", Authorization())
            Using response As HttpWebResponse = Await request.GetResponseAsync
                If response.StatusCode = HttpStatusCode.OK Then
                    Using sr = New System.IO.StreamReader(response.GetResponseStream())
                        Dim serializer As New JavaScriptSerializer()
                        For Each rate As Dictionary(Of String, Object) In serializer.Deserialize(Of List(Of Dictionary(Of String, Object)))(sr.ReadToEnd)
                            ' Each element must carry all six keys. A missing key, a non-numeric
                            ' rate or an unparsable date throws, and that case reaches the Catch.
                            rVal.Rows.Add(rate("FromCurrCode"), rate("ToCurrCode"), CDec(rate("BuyRate")), CDec(rate("SellRate")),
                                          Date.Parse(CStr(rate("EffDate")), Globalization.CultureInfo.InvariantCulture), rate("UserCode"))
                        Next
                    End Using
                End If
            End Using
        Catch
            ' Clear drops any rows added before the failure but keeps the columns, so callers
            ' always get the same schema.
            rVal.Clear()
        End Try
        Return rVal
    End Function


End Class

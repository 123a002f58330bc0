' Stand-in for the ERP's IDO services (the ERP server itself can't be had here). A console program
' on HttpListener, bound to 127.0.0.1 on the port given on its command line, that answers the IDO
' request service (IDORequest/IDOResponse XML), the IDO SOAP web service, the vendor's demo
' credentials and currency rates API and SharePoint file uploads, over the small made-up data set
' in IDOData.xml that it loads at start and keeps in memory while it runs.
' Start: mono IDOServer.exe <port> [uploadFolder]
Module Program

    Public Port As Integer
    Private _uploadFolder As String

    Sub Main(args As String())
        Port = CInt(args(0))
        _uploadFolder = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "uploads"))
        LoadData(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "IDOData.xml"))

        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        listener.Start()
        ' Callers wait for this line (or for the port to accept connections) before their first request.
        Console.WriteLine("IDOServer listening on http://127.0.0.1:" & Port & "/")
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Handle(ctx))
        Loop
    End Sub

#Region " Dispatch "

    Private Sub Handle(ctx As HttpListenerContext)
        Dim req As HttpListenerRequest = ctx.Request
        Dim status As Integer = 200, contentType As String = "text/xml; charset=utf-8", text As String = ""
        Dim lowerPath As String = req.Url.AbsolutePath.ToLowerInvariant()

        Try
            ' The body is read in full first, so a refusal never cuts an upload short.
            Dim body As Byte()
            Using ms As New MemoryStream()
                req.InputStream.CopyTo(ms)
                body = ms.ToArray()
            End Using
            ' One request at a time works on the data.
            SyncLock Data
                If lowerPath.EndsWith("/idorequestservice/configserver.aspx") OrElse lowerPath.EndsWith("/idorequestservice/requestservice.aspx") Then
                    text = RequestService.Answer(body)
                ElseIf lowerPath.EndsWith("/idorequestservice/idowebservice.asmx") Then
                    text = SoapService.Answer(body, status)
                ElseIf lowerPath.StartsWith("/api/") Then
                    contentType = "application/json; charset=utf-8"
                    If Not Authorized(ctx, "SkyApi") Then
                        status = 401
                    ElseIf lowerPath = "/api/credentials/demo" OrElse lowerPath = "/api/credentials/admin" Then
                        text = Credentials()
                    ElseIf lowerPath = "/api/currencyrates" Then
                        text = CurrencyRates(req.QueryString("from"), req.QueryString("to"))
                    Else
                        status = 404
                    End If
                ElseIf lowerPath.StartsWith("/sharepoint/") AndAlso req.HttpMethod = "PUT" Then
                    If Authorized(ctx, "SharePoint") Then
                        Dim file As String = Path.Combine(_uploadFolder, Uri.UnescapeDataString(req.Url.AbsolutePath.Substring("/sharepoint/".Length)).Replace("/"c, Path.DirectorySeparatorChar))
                        Directory.CreateDirectory(Path.GetDirectoryName(file))
                        IO.File.WriteAllBytes(file, body)
                        status = 201
                    Else
                        status = 401
                    End If
                Else
                    status = 404
                End If
            End SyncLock
        Catch ex As Exception
            status = 500
            contentType = "text/plain; charset=utf-8"
            text = ex.Message
        End Try

        Try
            Dim bytes As Byte() = New UTF8Encoding(False).GetBytes(text)
            ctx.Response.StatusCode = status
            ctx.Response.ContentType = contentType
            ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.Close()
        Catch
            ' The caller went away.
        End Try
    End Sub

    ''' <summary>
    ''' True when the request's Basic credentials are a user of the realm in the data file; else the
    ''' reply carries the Basic challenge.
    ''' </summary>
    Private Function Authorized(ctx As HttpListenerContext, realm As String) As Boolean
        Try
            Dim header As String = If(ctx.Request.Headers("Authorization"), "")
            If header.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase) Then
                Dim pair As String() = Encoding.GetEncoding("ISO-8859-1").GetString(Convert.FromBase64String(header.Substring(6).Trim())).Split(New Char() {":"c}, 2)
                If pair.Length = 2 AndAlso IsUser(realm, pair(0), pair(1)) Then Return True
            End If
        Catch
        End Try
        ctx.Response.AddHeader("WWW-Authenticate", "Basic realm=""" & realm & """")
        Return False
    End Function

#End Region

#Region " Vendor API "

    Private Function Credentials() As String
        Dim user As DataRow = Data.Tables("Users").Select("Realm = 'IDO'")(0)
        Return New Web.Script.Serialization.JavaScriptSerializer().Serialize(New Dictionary(Of String, Object) From {
            {"HTTPS", False}, {"Host", "127.0.0.1:" & Port}, {"ConfigGroup", ""},
            {"Username", user("UserName")}, {"Password", user("Password")}, {"Config", Data.Tables("Configurations").Rows(0)("Name")}})
    End Function

    Private Function CurrencyRates(fromCode As String, toCode As String) As String
        Dim rates = From r As DataRow In Data.Tables("CurrencyRates").Rows
                    Where (String.IsNullOrEmpty(fromCode) OrElse String.Equals(CStr(r("FromCurrCode")), fromCode, StringComparison.OrdinalIgnoreCase)) AndAlso
                          (String.IsNullOrEmpty(toCode) OrElse String.Equals(CStr(r("ToCurrCode")), toCode, StringComparison.OrdinalIgnoreCase))
                    Select New Dictionary(Of String, Object) From {
                        {"FromCurrCode", r("FromCurrCode")}, {"ToCurrCode", r("ToCurrCode")}, {"BuyRate", r("BuyRate")}, {"SellRate", r("SellRate")},
                        {"EffDate", CDate(r("EffDate")).ToString("s", CultureInfo.InvariantCulture)}, {"UserCode", r("UserCode")}}
        Return New Web.Script.Serialization.JavaScriptSerializer().Serialize(rates.ToList())
    End Function

#End Region

End Module

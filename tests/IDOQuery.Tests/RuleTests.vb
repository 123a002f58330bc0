''' <summary>
''' The rules that IDOQuery's jobs rest on: the shared cipher, the method call form with a list,
''' and the debug log that 005 shows.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub CryptoRoundTripsAndRefusesTextItDidNotMake()
        Dim secret As String = Crypto.Encrypt("pässword")
        Assert.NotEqual("pässword", secret)
        Assert.Equal("pässword", Crypto.Decrypt(secret))
        ' MainForm's Connect falls back on the stored text when Decrypt throws.
        Assert.ThrowsAny(Of Exception)(Function() Crypto.Decrypt("plain password"))
    End Sub

    <Fact>
    Public Sub DebugLogClearEmptiesTheLogAndTellsItsViewers()
        Dim log As New DebugLog()
        Dim seen As New List(Of String)
        AddHandler log.Changed, Sub(s, e) seen.Add(e.Value)
        log.Add("first")
        log.Add("   ")
        log.Clear()
        Assert.Equal({"first" & vbCrLf, ""}, seen.ToArray())
        Assert.Equal("", log.ToString())
    End Sub

    <Fact>
    Public Sub CallMethodWithAListReturnsTheValuesInPlace()
        Using server As New IdoServer()
            Dim client As New IDOClient(New ServiceModel.BasicHttpBinding(), New ServiceModel.EndpointAddress(server.RuntimeUrl))
            client.CreateSessionToken("demo", "demo123", "DEMO")
            ' Markup in a returned value, such as the XML that ExportIDO reads back, comes back as text.
            Dim args As New List(Of String) From {"<session a=""1""/> & more", "demo", ""}
            client.CallMethod("ConnectionInformations", "ClearSessionSp", args)
            Assert.Equal({"<session a=""1""/> & more", "demo", ""}, args.ToArray())
            Dim ex = Assert.ThrowsAny(Of Exception)(Function() client.CallMethod("SLItems", "NoSuchMethod", args))
            Assert.Contains("NoSuchMethod", ex.Message)
        End Using
    End Sub

End Class

Public Class CryptoTests
    <Fact>
    Public Sub EncryptRoundTrips()
        Assert.Equal("secret", Crypto.Decrypt(Crypto.Encrypt("secret")))
    End Sub
End Class

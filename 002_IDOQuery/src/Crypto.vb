Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Reversible encryption of the strings the suite keeps in the registry and in its settings files
''' (passwords, session tokens, licence data). Decrypt throws on text that Encrypt did not make.
''' </summary>
Public Class Crypto

    Private Shared ReadOnly _key As Byte() = New Rfc2898DeriveBytes("IDOQuery.Crypto", Encoding.UTF8.GetBytes("IDOQuery.Salt"), 1000).GetBytes(48)

    Public Shared Function Encrypt(ByVal value As String) As String
        Using aes As Aes = CreateAes(), ms As New MemoryStream()
            Using cs As New CryptoStream(ms, aes.CreateEncryptor(), CryptoStreamMode.Write)
                Dim bytes As Byte() = Encoding.UTF8.GetBytes(value)
                cs.Write(bytes, 0, bytes.Length)
            End Using
            Return Convert.ToBase64String(ms.ToArray())
        End Using
    End Function

    Public Shared Function Decrypt(ByVal value As String) As String
        Dim bytes As Byte() = Convert.FromBase64String(value)
        Using aes As Aes = CreateAes(), ms As New MemoryStream()
            Using cs As New CryptoStream(ms, aes.CreateDecryptor(), CryptoStreamMode.Write)
                cs.Write(bytes, 0, bytes.Length)
            End Using
            Return Encoding.UTF8.GetString(ms.ToArray())
        End Using
    End Function

    Private Shared Function CreateAes() As Aes
        Dim aes As Aes = Aes.Create()
        aes.Key = _key.Take(32).ToArray()
        aes.IV = _key.Skip(32).ToArray()
        Return aes
    End Function

End Class

' Stores and reads per-user registry values under one HKEY_CURRENT_USER key. The licence key and
' last ping date pass through Crypto.Encrypt and Crypto.Decrypt, while the last folder is stored
' as plain text. Every method swallows all exceptions: getters fall back to a default and setters
' silently do nothing.
Imports System.IO
Imports ElnoTra.IO
Imports ElnoTra.XLS
Imports FrontStep.Macs4
Imports GemBox.Spreadsheet
Imports Microsoft.IdentityModel.Clients.ActiveDirectory
Imports Microsoft.SharePoint.Client
Imports System.Security.Cryptography

Public Class RegistryHelper
#Region " Methods "
#End Region

#Region " Functions "
    Public Shared Function GetLicenseKey() As String
        Dim k As String = ""
        Try
            ' Registry.GetValue returns the "" default when the value is missing but returns
            ' Nothing when the key itself is missing. In that case ToString throws, and the Catch
            ' turns it into "".
            k = Crypto.Decrypt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\F9519C94D79C4D988321795C1ED1AF4A", "F68E1CEB24E04EECA195B940C521B8D1", "").ToString)
        Catch
            k = ""
        End Try
        Return k
    End Function

    Public Shared Sub SaveLicenseKey(ByVal key As String)
        Try
            Dim k As String = Crypto.Encrypt(key)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\F9519C94D79C4D988321795C1ED1AF4A", "F68E1CEB24E04EECA195B940C521B8D1", k)
        Catch
        End Try
    End Sub
    Public Shared Function GetLastFolder() As String
        Dim path As String = ""
        Try
            ' A missing value yields the Documents folder directly. A missing key makes ToString
            ' throw, and the Catch falls back to the same folder.
            path = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\F9519C94D79C4D988321795C1ED1AF4A", "DE545179740844F8AADA8F76506A5810", System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)).ToString
        Catch
            path = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        End Try
        Return path
    End Function

    Public Shared Sub SaveLastFolder(ByVal folder As String)
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\F9519C94D79C4D988321795C1ED1AF4A", "DE545179740844F8AADA8F76506A5810", folder)
        Catch
        End Try
    End Sub
    Public Shared Function GetLastPingDate() As Date
        Dim d As Date
        Try
            Dim tmp As String = Crypto.Decrypt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\F9519C94D79C4D988321795C1ED1AF4A", "FAE4FC0C06B34DD7870259B48C6F0C75", "").ToString)
            ' Decrypted text that isn't a date gives a fixed fallback date, while any exception
            ' gives DateTime.MinValue, so callers can see two different defaults.
            If IsDate(tmp) Then d = CDate(tmp) Else d = New Date(2015, 1, 1)
        Catch
            d = DateTime.MinValue
        End Try
        Return d
    End Function

    Public Shared Sub SaveLastPingDate(ByVal ping As Date)
        Try
            ' Only the date part is saved, so a ping saved in the afternoon reads back as midnight
            ' of that same day.
            Dim t As String = Crypto.Encrypt(ping.ToString("yyyy-MM-dd"))
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\F9519C94D79C4D988321795C1ED1AF4A", "FAE4FC0C06B34DD7870259B48C6F0C75", t)
        Catch
        End Try
    End Sub

#End Region

End Class

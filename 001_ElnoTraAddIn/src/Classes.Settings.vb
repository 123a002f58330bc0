Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.ServiceModel
Imports System.Web
Imports System.Web.Services
Imports Microsoft.Win32

''' <summary>
''' Plain holder for one run's settings; by default StartRow 3 and EndRow 23 span 21 rows, and
''' RecordCap starts at 20.
''' </summary>
Public Class ProcessSettings

    Public Property Action As String = "FILTERSELECT"
    Public Property Active As Boolean = False
    Public Property Config As String = ""
    Public Property Derived As Boolean = False
    Public Property EndRow As Integer = 23
    Public Property Filter As String = ""
    Public Property IDO As String = ""
    Public Property KeyProps As String = ""
    Public Property Password As String = ""
    Public Property RecordCap As Integer = 20
    Public Property RuntimeUrl As String = ""
    Public Property Secondary As Boolean = False
    Public Property SheetName As String = ""
    Public Property StartRow As Integer = 3
    Public Property Username As String = ""
    Public Property Validate As Boolean = False

End Class

''' <summary>
''' Shared helpers that read and write values under one per-user registry key; the license key and
''' ping date pass through Crypto, while the folder is stored as plain text.
''' </summary>
Public Class RegistryHelper
    Public Shared Function GetLicenseKey() As String
        Try
            ' GetValue gives "" when the value is absent, but Nothing when the key itself is
            ' missing, so ToString throws there; that exception, or any Decrypt failure, ends in
            ' "".
            Return (Crypto.Decrypt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\F9519C94D79C4D988321795C1ED1AF4A", "F68E1CEB24E04EECA195B940C521B8D1", "").ToString))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Shared Sub SaveLicenseKey(key As String)
        Try
            ' Every error is swallowed, so callers get no sign that the key was not saved.
            Dim encrypted As String = Crypto.Encrypt(key)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\F9519C94D79C4D988321795C1ED1AF4A", "F68E1CEB24E04EECA195B940C521B8D1", encrypted)

        Catch ex As Exception

        End Try
    End Sub

    Public Shared Function GetLastFolder() As String
        Try
            ' My Documents is the default both when the value is absent and, through the catch,
            ' when the key is missing.
            Return (My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\F9519C94D79C4D988321795C1ED1AF4A", "DE545179740844F8AADA8F76506A5810", Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)).ToString)
        Catch ex As Exception
            Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        End Try
    End Function

    Public Shared Sub SaveLastFolder(folder As String)
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\F9519C94D79C4D988321795C1ED1AF4A", "DE545179740844F8AADA8F76506A5810", folder)
        Catch ex As Exception

        End Try
    End Sub

    Public Shared Function GetLastPingDate() As DateTime
        Try
            ' Reads back what SaveLastPingDate wrote, which is encrypted text in yyyy-MM-dd form.
            Dim lpd As String = Crypto.Decrypt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\F9519C94D79C4D988321795C1ED1AF4A", "FAE4FC0C06B34DD7870259B48C6F0C75", "").ToString)
            If IsDate(lpd) Then
                Return CDate(lpd)
            Else
                ' Text that decrypts but is not a date, including "", gives this fixed date, while
                ' an exception gives DateTime(0), so callers see two different fallbacks.
                Return New DateTime(2015, 1, 1)
            End If
        Catch ex As Exception
            Return New DateTime(0)
        End Try
    End Function

    Public Shared Sub SaveLastPingDate(ping As DateTime)
        Try
            ' Only the date part is kept, so a value read back has a time of midnight.
            Dim encrypted As String = Crypto.Encrypt(ping.ToString("yyyy-MM-dd"))
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\F9519C94D79C4D988321795C1ED1AF4A", "FAE4FC0C06B34DD7870259B48C6F0C75", encrypted)
        Catch ex As Exception

        End Try
    End Sub

End Class

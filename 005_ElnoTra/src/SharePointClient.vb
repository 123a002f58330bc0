Imports System.Net

''' <summary>
''' Uploads snapshot files to a SharePoint document library with an HTTP PUT of the file to its
''' URL. The credentials answer the server's challenge; a refusal comes back as a WebException.
''' </summary>
Public Class SharePointClient

    Public Shared Sub UploadFile(ByVal fileUrl As String, ByVal username As String, ByVal password As String, ByVal localFile As String)
        Using client As New WebClient
            client.Credentials = New NetworkCredential(username, password)
            client.UploadFile(fileUrl, "PUT", localFile)
        End Using
    End Sub

End Class

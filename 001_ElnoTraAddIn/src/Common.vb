''' <summary>
''' Supplies shared Excel helpers. GetUniqueSheetName appends index to name when index is above
''' zero, scans the application's Worksheets for an exact match, and recurses with index plus one
''' until a free name is found, so "Data" at index 0 with "Data" taken yields "Data1". IsEditMode
''' briefly turns Interactive off and back on and treats an exception as edit mode; non-interactive
''' Excel reports False.
''' </summary>
Public Class Common

    Public Shared Function GetUniqueSheetName(ByVal window As Microsoft.Office.Interop.Excel.Window, ByVal name As String, ByVal index As Integer) As String
        Dim uniqueName As String = name & If(index > 0, index.ToString(), "")
        Dim uniqueNameExists As Boolean = False
        For Each sht As Microsoft.Office.Interop.Excel.Worksheet In window.Application.Worksheets
            If sht.Name = uniqueName Then
                uniqueNameExists = True
                Exit For
            End If
        Next
        Dim uniqueSheetName As String
        If uniqueNameExists Then
            uniqueSheetName = GetUniqueSheetName(window, name, index + 1)
        Else
            uniqueSheetName = uniqueName
        End If
        Return uniqueSheetName
    End Function

    Public Shared Function IsEditMode() As Boolean
        If (Globals.ThisAddIn.Application.Interactive) Then
            Try
                Globals.ThisAddIn.Application.Interactive = False
                Globals.ThisAddIn.Application.Interactive = True
            Catch
                Return True
            End Try
        End If
        Return False
    End Function

End Class

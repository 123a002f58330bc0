' Extension methods on GemBox ExcelCell and on String that sort a value into three cases: blank
' (Nothing or whitespace), the literal text NULL, or a real value. The String overloads follow the
' same rules as the cell overloads, and HasValue is true only when the value is neither blank nor
' NULL.
Imports GemBox.Spreadsheet
Imports System.Runtime.CompilerServices


Module Extensions

    <Extension()> _
    Public Function IsBlank(ByVal cell As ExcelCell) As Boolean
        ' The cell itself must not be Nothing, because Value is read from it directly.
        If cell.Value Is Nothing Then
            Return True
        ElseIf cell.Value.ToString().Trim() = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    <Extension()> _
    Public Function IsNotBlank(ByVal cell As ExcelCell) As Boolean
        Return (Not IsBlank(cell))
    End Function

    <Extension()> _
    Public Function IsNull(ByVal cell As ExcelCell) As Boolean
        If Not cell.Value Is Nothing Then
            ' The match ignores case and trims whitespace, so " null " and "Null" match but
            ' "NULLS" does not.
            If cell.Value.ToString().ToUpper().Trim() = "NULL" Then
                Return True
            End If
        End If
        Return False
    End Function

    <Extension()> _
    Public Function HasValue(ByVal cell As ExcelCell) As Boolean

        ' Both checks must pass, so "0" or "false" count as a value while "" and "NULL" do not.
        If IsBlank(cell) Then Return False
        If IsNull(cell) Then Return False
        Return True

    End Function

    <Extension()> _
    Public Function IsBlank(ByVal value As String) As Boolean
        If value Is Nothing Then
            Return True
        ElseIf value.Trim() = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    <Extension()> _
    Public Function IsNotBlank(ByVal value As String) As Boolean
        Return (Not IsBlank(value))
    End Function

    <Extension()> _
    Public Function IsNull(ByVal value As String) As Boolean
        ' Nothing is handled here as not NULL; blankness is left to IsBlank.
        If Not value Is Nothing Then
            If value.ToUpper().Trim() = "NULL" Then
                Return True
            End If
        End If
        Return False
    End Function

    <Extension()> _
    Public Function HasValue(ByVal value As String) As Boolean
        ' The extra parentheses around value have no effect.
        If IsBlank((value)) Then Return False
        If IsNull((value)) Then Return False
        Return True
    End Function

End Module

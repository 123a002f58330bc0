' The entry point reads command-line switches for a spreadsheet path and a licence key. With a
' valid file it processes that file through the main form without showing it; otherwise it runs
' the form interactively. ProcessSettings is a plain holder of public fields with defaults.
Imports System.IO

Public Class ProcessSettings
    Public SheetProcessingSeconds As Double = 0
    Public SheetStartTime As Date = Date.Now
    Public Active As Boolean = False
    Public SheetName As String = ""
    Public SheetType As String = ""
    Public IDO As String = ""
    Public IWSUrl As String = ""
    Public SLConfig As String = ""
    Public SLUserName As String = ""
    Public SLUserPW As String = ""
    ''' <summary>
    ''' RecordCap, StartRow and EndRow start at -1, a value no zero-or-positive count or row index
    ''' can take.
    ''' </summary>
    Public RecordCap As Integer = -1
    Public StartRow As Integer = -1
    Public EndRow As Integer = -1
    Public SessionToken As String = ""
    Public Filter As String = ""
    Public Derived As Boolean = False
    Public Secondary As Boolean = False
    Public KeyProps As String = ""
    Public Validate As Boolean = True
    Public AppendResults As Boolean = False
    Public CalculateFormulas As Boolean = False
    Public ReplaceFormulas As Boolean = False
    Public HideSheet As Boolean = False
    Public UpdateLastModifiedTime As Boolean = False
    Public ArchiveLocalDir As Boolean = False
    Public ArchiveSharePointDir As Boolean = False
    Public ArchiveExchangeFolder As Boolean = False
    Public ArchiveSheet As Boolean = False
    Public ArchiveFile As Boolean = False
End Class

Public Module Program
#Region " Entry Point "
    <STAThread()> _
    Public Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Dim xlsFile As String = ""
        Dim key As String = ""

        If (args IsNot Nothing) AndAlso (args.Length > 0) Then
            For Each arg As String In args
                If (arg IsNot Nothing) AndAlso (arg.Trim <> "") Then
                    ' The switch match is case-insensitive, but the path is cut from the original
                    ' argument, so "/FILE:C:\Data\a.xlsx" yields "C:\Data\a.xlsx" with its case
                    ' kept.
                    If arg.ToLower.StartsWith("/file:") Then
                        Dim fname As String = arg.Substring(6)
                        ' A file that doesn't exist is ignored without any message. Any extension
                        ' containing "xls" passes, such as .xls, .xlsx or .xlsm, and a later valid
                        ' /file: switch overrides an earlier one.
                        If File.Exists(fname) AndAlso Path.GetExtension(fname).ToLower.Contains("xls") Then xlsFile = fname
                    ElseIf arg.ToLower.StartsWith("/key:") Then
                        key = arg.Substring(5)
                    End If
                End If
            Next
        End If

        Dim form As New MainForm
        ' The key is applied before either run path, so both background and interactive runs see
        ' it.
        If (key.Trim <> "") Then form.SetLicenseKey(key)
        ' When a valid file was given, the form never reaches Application.Run and its work goes
        ' through RunInBackground instead.
        If (xlsFile.Trim <> "") Then
            form.RunInBackground(xlsFile)
        Else
            Application.Run(form)
        End If
    End Sub
#End Region

#Region " Functions "
#End Region
End Module

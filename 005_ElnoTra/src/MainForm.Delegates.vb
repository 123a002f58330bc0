' Part of the main form that declares delegate types for progress-bar, title, button-text and
' message-box operations. It also adds an async routine that moves file processing off the calling
' thread.
Imports ElnoTra.Email
Imports ElnoTra.IDO
Imports FrontStep.Xls12
Imports GemBox.Spreadsheet
Imports Microsoft.SharePoint.Client
Imports System.Threading.Tasks

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Constructors "
#End Region

#Region " Delegates "
    Private Delegate Sub IncrementalProgressBarPerformStepDelegate()
    Private Delegate Sub IncrementalProgressBarPerformStepsDelegate(ByVal steps As Integer)
    Private Delegate Sub OverallProgressBarPerformStepDelegate()
    Private Delegate Sub OverallProgressBarPerformStepsDelegate(ByVal steps As Integer)
    Private Delegate Sub SetIncrementalProgressBarMaximumDelegate(ByVal value As Integer)
    Private Delegate Sub SetIncrementalProgressBarMinimumDelegate(ByVal value As Integer)
    Private Delegate Sub SetIncrementalProgressBarStepSizeDelegate(ByVal size As Integer)
    Private Delegate Sub SetOpenFileButtonTextDelegate(ByVal text As String)
    Private Delegate Sub SetOverallProgressBarMaximumDelegate(ByVal value As Integer)
    Private Delegate Sub SetOverallProgressBarMinimumDelegate(ByVal value As Integer)
    Private Delegate Sub SetOverallProgressBarStepSizeDelegate(ByVal size As Integer)
    Private Delegate Sub SetTitleDelegate(ByVal licensed As Boolean)
    ''' <summary>
    ''' Returns MsgBoxResult so that the button the user chose can be handed back to whoever invoked
    ''' the delegate.
    ''' </summary>
    Private Delegate Function ShowMsgBoxDelegate(ByVal message As String, ByVal buttons As MsgBoxStyle, ByVal title As String) As MsgBoxResult
    Private Delegate Sub UpdateIncrementalProgressBarToMaximumDelegate()
    Private Delegate Sub UpdateIncrementalProgressBarToMinimumDelegate()
    Private Delegate Sub UpdateOverallProgressBarToMaximumDelegate()
    Private Delegate Sub UpdateOverallProgressBarToMinimumDelegate()
#End Region

#Region " Methods "
#End Region

#Region " Functions "
    ''' <summary>
    ''' Task.Run runs ProcessFile on a thread-pool thread, and the Await lets the caller continue
    ''' once it finishes. The try/catch sits inside the lambda, so a failure is reported through
    ''' ShowMsgBox and the returned task completes without a fault.
    ''' </summary>
    Private Async Function FileProcessAsync(ByVal FileName As String) As Task
        Await Task.Run(
            Sub()
                Try
                    ProcessFile(FileName)
                Catch ex As Exception
                    ' Only the exception's message text is shown; the stack trace and any inner
                    ' exceptions are dropped.
                    ShowMsgBox(ex.Message)
                End Try
            End Sub)
    End Function
#Region " Helper Functions "
#End Region

#End Region

End Class

''' <summary>
''' Shows the full text of a DebugLog in a rich text box and refreshes it whenever the log raises
''' Changed. The form subscribes on Load and unsubscribes on FormClosed. Changes raised off the UI
''' thread are passed to it through Invoke.
''' </summary>
Public Class ViewDebugLog

    Private Delegate Sub AsyncUpdateDebugLogDelegate(value As String)

    Private WithEvents _log As DebugLog = Nothing

    Public Sub New(ByVal log As DebugLog)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _log = log

    End Sub

    Private Sub ViewDebugLog_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Shows the current log contents before subscribing, so later changes update from this
        ' starting text.
        AsyncUpdateDebugLog(_log.ToString())

        AddHandler _log.Changed, AddressOf DebugLog_Changed

    End Sub

    Private Sub ViewDebugLog_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed

        ' Unsubscribing stops the log from calling into a closed form.
        RemoveHandler _log.Changed, AddressOf DebugLog_Changed

    End Sub

    Private Sub DebugLog_Changed(sender As Object, e As DebugLogEventArgs)

        Try

            ' Changed may be raised on a non-UI thread, and controls may only be touched on their
            ' own thread.
            If (Me.InvokeRequired) Then

                Me.Invoke(New AsyncUpdateDebugLogDelegate(AddressOf AsyncUpdateDebugLog), New Object() {e.Value})

            Else

                AsyncUpdateDebugLog(e.Value)

            End If

        Catch ex As Exception

            ' Puts the error text in the box in place of the log text.
            AsyncUpdateDebugLog(ex.Message)

        End Try

    End Sub

    Private Sub AsyncUpdateDebugLog(value As String)

        Try

            DebugLogRichTextBox.Text = value
            ' Moves the caret to the end so that ScrollToCaret brings the newest text into view.
            DebugLogRichTextBox.SelectionStart = DebugLogRichTextBox.TextLength
            DebugLogRichTextBox.ScrollToCaret()

        Catch

        End Try

    End Sub

End Class

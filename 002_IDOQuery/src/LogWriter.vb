Public Class DebugLog

    ''' <summary>
    ''' Internal variable for holding the overall debug log as a concatenated string.
    ''' </summary>
    Private _log As String = ""

    Public Sub New()
        _log = ""
    End Sub

    ''' <summary>
    ''' Add function -- adds new line if contains text.
    ''' </summary>
    Sub Add(Optional ByVal value As String = "")

        ' Blank or whitespace-only values are ignored and raise no event. The value must not be
        ' Nothing.
        If Not value.Trim() = "" Then
            ' Each stored line is trimmed and ends with CRLF.
            _log = _log & value.Trim() & vbCrLf

            ' Listeners receive the whole log so far, not only the line just added.
            Dim args As New DebugLogEventArgs(_log)
            RaiseEvent Changed(Me, args)
        End If

    End Sub

    ''' <summary>
    ''' Clear function -- empties the log; listeners receive the empty log.
    ''' </summary>
    Sub Clear()

        _log = ""
        RaiseEvent Changed(Me, New DebugLogEventArgs(_log))

    End Sub

    ''' <summary>
    ''' The changed event is raised when a new line of text is added to the _log variable.
    ''' </summary>
    Public Event Changed(sender As Object, e As DebugLogEventArgs)


    Public Overrides Function ToString() As String
        Return _log
    End Function

End Class

Public Class DebugLogEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Includes the state information that was modified in the event.
    ''' </summary>
    Private ReadOnly _value As String


#Region " Construtors "

    Public Sub New(ByVal value As String)
        Me._value = value
    End Sub

#End Region


#Region " Public methods "

    Public ReadOnly Property Value() As String
        Get
            Return _value
        End Get

    End Property


#End Region

End Class

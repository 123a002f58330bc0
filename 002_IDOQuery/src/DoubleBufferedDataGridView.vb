''' <summary>
''' A DataGridView that paints through a back buffer, so large result sets scroll without flicker.
''' </summary>
Public Class DoubleBufferedDataGridView
    Inherits DataGridView

    Public Sub New()
        MyBase.New()
        DoubleBuffered = True
    End Sub

End Class

''' <summary>
''' A DataGridView that paints through a back buffer, so large result sets scroll without flicker.
''' </summary>
Public Class DoubleBufferedDataGridView
    Inherits DataGridView

    ' Mono's grid (6.8) bound to a DataTable starts a pending row of the table's view as the current cell
    ' enters the new row, and cancels, repeats or blanks it as the cell moves on. Under Mono the new row
    ' gets its table row only when an edit starts in it, and the rest is left to the grid.
    Private Shared ReadOnly _onMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing

    Public Sub New()
        MyBase.New()
        DoubleBuffered = True
    End Sub

    Protected Overrides Sub OnUserAddedRow(ByVal e As DataGridViewRowEventArgs)
        If Not _onMono OrElse Not TypeOf DataSource Is DataTable Then
            MyBase.OnUserAddedRow(e)
        ElseIf CurrentCell IsNot Nothing AndAlso CurrentCell.RowIndex <> e.Row.Index Then
            ' Mono moved the current cell up to the view's last row as it entered the new row.
            CurrentCell = e.Row.Cells(CurrentCell.ColumnIndex)
        End If
    End Sub

    Public Overrides Function BeginEdit(ByVal selectAll As Boolean) As Boolean
        If _onMono AndAlso TypeOf DataSource Is DataTable AndAlso CurrentCell IsNot Nothing AndAlso CurrentCell.RowIndex = NewRowIndex Then
            Dim view As DataView = CType(DataSource, DataTable).DefaultView
            Dim row As DataRow = view.Table.Rows.Add()
            ' The edit goes on in the row's place in the view, which a sorted view need not put last.
            CurrentCell = Rows(view.Cast(Of DataRowView)().TakeWhile(Function(v) v.Row IsNot row).Count()).Cells(CurrentCell.ColumnIndex)
        End If
        Return MyBase.BeginEdit(selectAll)
    End Function

End Class

' Example host of the ElnoTra add-in. It does Excel's part and no more: it makes the stand-in Excel
' application (stubs/Microsoft.Office.Interop.Excel) with a workbook, loads the add-in and shows
' its ribbon (raising Load), lists the ribbon's visible buttons and the workbook's sheets with the
' active sheet's cells, delivers each click with the workbook's window, and saves the workbook.
Imports Excel = Microsoft.Office.Interop.Excel
Imports Ribbon = Microsoft.Office.Tools.Ribbon

Module Program
    Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New HostForm())
    End Sub
End Module

Public Class HostForm
    Inherits Form

    Private ReadOnly _excel As New Excel.Application()
    Private ReadOnly _addIn As ElnoTraAddIn.ThisAddIn
    Private ReadOnly _sheets As New ListBox With {.Dock = DockStyle.Left, .Width = 160}
    Private ReadOnly _cells As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersWidth = 60}
    Private ReadOnly _tips As New ToolTip()
    Private ReadOnly _timer As New Timer With {.Interval = 1000}
    ''' <summary>
    ''' Signature of the workbook state last drawn; starting empty makes the first ShowWorkbook call
    ''' always draw.
    ''' </summary>
    Private _shown As String = ""

    Public Sub New()
        Text = "Excel (stand-in)"
        Size = New Size(1250, 700)
        ' The workbook is added before the add-in starts and before ShowWorkbook runs, since both
        ' read the active workbook and window.
        _excel.Workbooks.Add()

        _addIn = New ElnoTraAddIn.ThisAddIn(_excel)
        ' Startup runs before the Ribbons collection is enumerated below.
        _addIn.Startup()

        Dim ribbonBar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .WrapContents = True}
        Dim saveButton As New Button With {.Text = "Save As...", .AutoSize = True, .Margin = New Padding(6, 20, 6, 6)}
        AddHandler saveButton.Click, AddressOf SaveButton_Click
        ribbonBar.Controls.Add(saveButton)
        For Each ribbon As Ribbon.RibbonBase In _addIn.Ribbons
            ' Load is raised before tabs, groups and buttons are read, so visibility set during
            ' Load decides what is shown.
            ribbon.PerformLoad()
            For Each tab As Ribbon.RibbonTab In ribbon.Tabs.Where(Function(t) t.Visible)
                For Each group As Ribbon.RibbonGroup In tab.Groups.Where(Function(g) g.Visible)
                    Dim box As New GroupBox With {.Text = tab.Label & " | " & group.Label, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
                    Dim row As New FlowLayoutPanel With {.Location = New Point(6, 18), .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .WrapContents = False}
                    For Each ribbonButton As Ribbon.RibbonButton In group.Items.OfType(Of Ribbon.RibbonButton)().Where(Function(b) b.Visible)
                        row.Controls.Add(MakeButton(ribbonButton))
                    Next
                    box.Controls.Add(row)
                    ribbonBar.Controls.Add(box)
                Next
            Next
        Next

        AddHandler _sheets.SelectedIndexChanged, AddressOf Sheets_SelectedIndexChanged
        Controls.Add(_cells)
        Controls.Add(_sheets)
        Controls.Add(ribbonBar)
        ' Polls once a second so workbook changes made outside the host's own handlers are picked
        ' up; ShowWorkbook returns at once when the signature is unchanged.
        AddHandler _timer.Tick, Sub() ShowWorkbook()
        _timer.Start()
        ShowWorkbook()
    End Sub

    Private Function MakeButton(ribbonButton As Ribbon.RibbonButton) As Button
        Dim button As New Button With {.Text = ribbonButton.Label, .AutoSize = True, .Name = ribbonButton.Name}
        AddHandler button.MouseEnter, Sub() _tips.SetToolTip(button, ribbonButton.SuperTip)
        AddHandler button.Click,
            Sub()
                ' The add-in receives the active window as the click's context, and the view is
                ' refreshed right away instead of waiting for the next tick.
                ribbonButton.PerformClick(_excel.ActiveWindow)
                ShowWorkbook()
            End Sub
        Return button
    End Function

    Private Sub SaveButton_Click(sender As Object, e As EventArgs)
        Using dialog As New SaveFileDialog With {.Filter = "Excel Workbook (*.xlsx)|*.xlsx", .FileName = IO.Path.GetFileNameWithoutExtension(_excel.ActiveWorkbook.Name) & ".xlsx"}
            If dialog.ShowDialog(Me) = DialogResult.OK Then _excel.ActiveWorkbook.SaveAs(dialog.FileName)
        End Using
        ShowWorkbook()
    End Sub

    Private Sub Sheets_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' The list index is zero-based while Worksheets is one-based, hence the +1; -1 means
        ' nothing is selected and no sheet is activated.
        If _sheets.SelectedIndex >= 0 Then CType(_excel.ActiveWorkbook.Worksheets(_sheets.SelectedIndex + 1), Excel.Worksheet).Activate()
        ShowWorkbook()
    End Sub

    ''' <summary>Shows the sheets and the active sheet's cells, when they changed since last shown.</summary>
    Private Sub ShowWorkbook()
        Dim book As Excel.Workbook = _excel.ActiveWorkbook
        Dim active As Excel.Worksheet = CType(book.ActiveSheet, Excel.Worksheet)
        Dim used As Excel.Range = active.UsedRange
        Dim names As List(Of String) = book.Worksheets.Cast(Of Excel.Worksheet)().Select(Function(s) s.Name).ToList()
        ' Example: Book1 with sheets A and B, A active, used range 3 rows by 2 columns gives
        ' "Book1|A|B|A|3x2".
        Dim state As String = book.FullName & "|" & String.Join("|", names) & "|" & active.Name & "|" & used.Rows.Count & "x" & used.Columns.Count
        If state = _shown Then Return
        _shown = state

        Text = book.FullName & " - Excel (stand-in)"
        ' Detached while the list is rebuilt, so setting SelectedIndex does not re-enter Activate
        ' and ShowWorkbook.
        RemoveHandler _sheets.SelectedIndexChanged, AddressOf Sheets_SelectedIndexChanged
        _sheets.Items.Clear()
        _sheets.Items.AddRange(names.ToArray())
        _sheets.SelectedIndex = names.IndexOf(active.Name)
        AddHandler _sheets.SelectedIndexChanged, AddressOf Sheets_SelectedIndexChanged

        _cells.Rows.Clear()
        _cells.Columns.Clear()
        For c As Integer = 1 To used.Columns.Count
            _cells.Columns.Add("C" & c, ColumnLetters(c))
        Next
        ' At most 500 rows are drawn; every used column is added.
        For r As Integer = 1 To Math.Min(used.Rows.Count, 500)
            Dim values(used.Columns.Count - 1) As Object
            For c As Integer = 1 To used.Columns.Count
                ' Text is the cell's displayed text, so values appear as formatted.
                values(c - 1) = CType(active.Cells(r, c), Excel.Range).Text
            Next
            _cells.Rows(_cells.Rows.Add(values)).HeaderCell.Value = r.ToString()
        Next
    End Sub

    ''' <summary>
    ''' Turns a 1-based column number into letters, as in A to Z, then AA. Example: 28 gives Chr(65
    ''' + 27 Mod 26) = "B", then column 27 \ 26 = 1 gives "A", so the result is "AB". Zero or less
    ''' returns an empty string.
    ''' </summary>
    Private Shared Function ColumnLetters(column As Integer) As String
        Dim letters As String = ""
        Do While column > 0
            letters = Chr(65 + (column - 1) Mod 26) & letters
            column = (column - 1) \ 26
        Loop
        Return letters
    End Function
End Class

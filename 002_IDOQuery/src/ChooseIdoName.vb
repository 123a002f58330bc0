''' <summary>
''' A modal picker that lists the collection names passed to its constructor and hands the chosen
''' one back through IDOName once it closes with OK. The caller should read IDOName only after a
''' DialogResult of OK, because the OK handler closes the form only when an item is selected. The
''' search box does a case-insensitive prefix search. Enter and Escape in the search box or the list
''' fire the matching button's click, so the keyboard follows the same path as the mouse.
''' </summary>
Public Class ChooseIdoName
    Public ReadOnly Property IDOName As String
        Get
            ' SelectedItem is Nothing when nothing is selected, so this getter relies on the OK
            ' path having required a selection.
            Return Me.IDOCollectionsListBox.SelectedItem.ToString()
        End Get
    End Property

    Sub New(ByVal IdoCollections As List(Of String))

        InitializeComponent()

        'Populate the IDO collections listbox with values.
        For Each collection As String In IdoCollections
            Me.IDOCollectionsListBox.Items.Add(collection)
        Next

        Me.FindCollectionTextBox.Focus()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        'Only close this window if an item has been selected in the list box. 
        If Not (Me.IDOCollectionsListBox.SelectedItem Is Nothing) Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub


    Private Sub FindCollectionTextBox_KeyUp(sender As Object, e As KeyEventArgs) Handles FindCollectionTextBox.KeyUp
        If e.KeyCode = Keys.Enter Then
            FindCollectionButton.PerformClick()
        End If

        If e.KeyCode = Keys.Escape Then
            Cancel_Button.PerformClick()
        End If

    End Sub


    Private Sub FindCollectionButton_Click(sender As Object, e As EventArgs) Handles FindCollectionButton.Click

        Dim Listindex As Integer

        For Listindex = 0 To IDOCollectionsListBox.Items.Count - 1
            ' The first match in list order wins, and an empty search text matches the first item.
            ' For example, with items "SLItems" and "SLCustomers", typing "slc" selects index 1.
            If IDOCollectionsListBox.Items(Listindex).ToString.ToLower().StartsWith(FindCollectionTextBox.Text.ToLower()) Then
                IDOCollectionsListBox.SelectedIndex = Listindex
                Exit For
            End If
        Next Listindex

        ' Moving focus to the list lets a following Enter confirm the choice through the list's
        ' KeyUp handler.
        IDOCollectionsListBox.Focus()

    End Sub

    Private Sub IDOCollectionsListBox_KeyUp(sender As Object, e As KeyEventArgs) Handles IDOCollectionsListBox.KeyUp
        If e.KeyCode = Keys.Enter Then
            OK_Button.PerformClick()
        End If

        If e.KeyCode = Keys.Escape Then
            Cancel_Button.PerformClick()
        End If

    End Sub

End Class

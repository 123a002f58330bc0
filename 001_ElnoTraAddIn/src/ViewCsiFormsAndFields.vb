Imports System.ComponentModel

Public Class ViewCsiFormsAndFields

    ''' <summary>
    ''' onstructor class - initialize the gui
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        '=================================================================================================================================
        '* Since the form is per user session, let's simply start with a clean slate every time *

        With FilterFormsTextBox
            .Text = ""
        End With

        With FormCaptionsRadioButton
            .Checked = True
        End With

        ' With an empty filter this binds the full form list sorted by caption. The radio state
        ' set above is not read here.
        LoadFormsListView(FilterFormsTextBox.Text, FilterByEnum.Caption)
    End Sub

    Private Sub Close_Button_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Private Enum FilterByEnum
        Caption
        Name
        Collection
    End Enum
    ''' <summary>
    ''' Filter Forms Name or Caption button click event - search and load the DGV
    ''' </summary>
    Private Sub FilterFormsButton_Click(sender As Object, e As EventArgs) Handles FilterFormsButton.Click

        ' Collection is the fallback when neither Caption nor Name is checked.
        Dim filterBy As FilterByEnum

        If FormCaptionsRadioButton.Checked Then
            filterBy = FilterByEnum.Caption
        ElseIf FormNamesRadioButton.Checked Then
            filterBy = FilterByEnum.Name
        Else
            filterBy = FilterByEnum.Collection
        End If

        LoadFormsListView(FilterFormsTextBox.Text, filterBy)

    End Sub
    ''' <summary>
    ''' This proc gets a list of forms from the static forms data set and loads the given datagrid view
    ''' Uses linq in lieu of for loops to construct the list
    ''' </summary>
    ''' <param name="filter">The user supplied filter string text</param>
    ''' <param name="filterBy">The type of filter (name, caption, collection see FilterByEnum)</param>
    ''' <remarks>This proc is currently called no matter what filter the user had selected (name, caption, or collection)</remarks>
    Private Sub LoadFormsListView(ByVal filter As String, ByVal filterBy As FilterByEnum)
        Try
            FormsDGV.SuspendLayout()
            ' Clearing and rebinding the grid raises RowsAdded and SelectionChanged. This causes
            ' the column sizing below and a reload of the fields grid for the selected form.
            FormsDGV.DataSource = Nothing

            'load the entire list
            Dim forms As List(Of FormDef) = Nothing
            ' The full list, sorted by caption, is always built first. It stands whenever the
            ' filter text is empty, and filterBy is then ignored.
            forms = (From f In StringsDB.Forms
                               Order By f.Caption
                               Select f).ToList()

            'construct the filter result - the user filter expr is passed
            If filter <> "" Then
                ' Matching is case-insensitive because both sides are lowered. Each case sorts by
                ' the property it matched on, so row order follows the chosen filter.
                Select Case filterBy

                    Case FilterByEnum.Caption
                        forms = (From f In StringsDB.Forms
                                    Where f.Caption.ToLower().Contains(filter.ToLower())
                                    Order By f.Caption
                                    Select f).ToList()

                    Case FilterByEnum.Name
                        forms = (From f In StringsDB.Forms
                                     Where f.Name.ToLower().Contains(filter.ToLower())
                                     Order By f.Name
                                     Select f).ToList()

                    Case FilterByEnum.Collection
                        forms = (From f In StringsDB.Forms
                                 Where f.Collection.ToLower().Contains(filter.ToLower())
                                 Order By f.Collection
                                 Select f).ToList()
                End Select
            End If

            'load the DGV with the filtered list
            Dim listBindingSource As BindingList(Of FormDef) = New BindingList(Of FormDef)
            If Not forms Is Nothing Then
                If forms.Count > 0 Then
                    For Each frm As FormDef In forms
                        listBindingSource.Add(frm)
                    Next
                End If
            End If

            'update the dgv with the new forms list
            FormsDGV.DataSource = listBindingSource
            FormsDGV.ResumeLayout()

            Exit Sub
        Catch ex As Exception
            ' An error leaves an empty list bound. ResumeLayout is called here too, so
            ' SuspendLayout is balanced on both paths.
            FormsDGV.DataSource = New BindingList(Of FormDef)
            FormsDGV.ResumeLayout()
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub ViewCsiFormsAndFields_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown

        'jump to the currently selected index
        If FormsDGV.SelectedRows.Count > 0 Then
            ' Scrolls so the selected form row is visible when the dialog opens.
            FormsDGV.FirstDisplayedScrollingRowIndex = FormsDGV.SelectedRows(0).Index
        End If
    End Sub

    ''' <summary>
    ''' The columns are looked up by the FormDef property names the grid generates. Renaming
    ''' Caption, Name or Collection makes the lookup return Nothing and this handler throw.
    ''' </summary>
    Private Sub FormsDGV_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles FormsDGV.RowsAdded
        ' Set the autosize mode for columns of interest.
        FormsDGV.Columns("Caption").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        FormsDGV.Columns("Name").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        FormsDGV.Columns("Collection").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
    End Sub

    Private Sub ViewCsiForms_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Drops the reference held in DecisionRibbon.CSIForms once this dialog closes.
        DecisionRibbon.CSIForms = Nothing
    End Sub

    Private Sub FilterFormsTextBox_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles FilterFormsTextBox.KeyDown
        'if the user hits enter in the filter textbox, "click" the filter button for them
        If e.KeyCode = Keys.Enter Then
            ' Enter runs the same click handler, so both paths share the same filter logic.
            FilterFormsButton.PerformClick()
        End If
    End Sub

    Private Sub FilterFieldsButton_Click(sender As Object, e As EventArgs) Handles FilterFieldsButton.Click
        Dim filterBy As FilterByEnum

        ' If neither radio is checked, filterBy keeps its default value, Caption, the first enum
        ' member.
        If FieldCaptionsRadioButton.Checked Then
            filterBy = FilterByEnum.Caption
        ElseIf FieldNamesRadioButton.Checked Then
            filterBy = FilterByEnum.Name
        End If

        LoadFieldsListView(FilterFieldsTextBox.Text, filterBy)
    End Sub

    Private Sub FilterFieldsTextBox_KeyDown(sender As Object, e As KeyEventArgs) Handles FilterFieldsTextBox.KeyDown
        'if the user hits enter in the filter textbox, "click" the filter button for them
        If e.KeyCode = Keys.Enter Then
            FilterFieldsButton.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Each new form selection resets the field filter, so text typed for the previous form does
    ''' not hide this form's fields.
    ''' </summary>
    Private Sub FormsDGV_SelectionChanged(sender As Object, e As EventArgs) Handles FormsDGV.SelectionChanged
        'reset field filters
        FilterFieldsTextBox.Text = ""
        FieldNamesRadioButton.Checked = False
        FieldCaptionsRadioButton.Checked = True

        LoadFieldsListView("", FilterByEnum.Caption)
    End Sub

    ''' <summary>
    ''' This proc gets a list of fields from the static fields data set and loads the given datagrid view
    ''' Uses linq in lieu of for loops to construct the list
    ''' </summary>
    ''' <param name="filter">The user supplied filter string text</param>
    ''' <param name="filterBy">The type of filter (name, or caption see FilterByEnum)</param>
    ''' <remarks>This proc is currently called no matter what filter the user had selected (name or caption)</remarks>
    Private Sub LoadFieldsListView(ByVal filter As String, ByVal filterBy As FilterByEnum)
        Try
            ' With no form selected, nothing is rebound and the fields grid keeps its previous
            ' rows.
            If FormsDGV.SelectedRows.Count > 0 Then
                'what form (collection) the user has selected on the forms dgv
                Dim selectedCollection As String = FormsDGV.SelectedRows(0).Cells(FormsDGV.Columns.IndexOf(FormsDGV.Columns("Collection"))).Value.ToString()

                AvailableDGV.SuspendLayout()
                AvailableDGV.DataSource = Nothing

                'load the filtered list
                Dim collectionFields As List(Of FieldDef) = Nothing

                ' Collections must be equal as written, case included. The field filter below
                ' searches only this per-collection list.
                collectionFields = (From f In StringsDB.Fields
                                 Order By f.Caption
                                 Where f.Collection = selectedCollection
                                 Select f).ToList()

                'construct the filter result from the loaded list - the user filter expr is passed
                Dim result As List(Of FieldDef) = Nothing
                If filter <> "" Then
                    ' A filterBy outside Caption and Name matches no case, leaving result as
                    ' Nothing and an empty grid.
                    Select Case filterBy
                        Case FilterByEnum.Caption
                            result = (From f In collectionFields
                                               Where f.Caption.ToLower().Contains(filter.ToLower())
                                               Order By f.Caption Select f).ToList()
                        Case FilterByEnum.Name
                            result = (From f In collectionFields
                               Where f.Name.ToLower().Contains(filter.ToLower())
                               Order By f.Name
                               Select f).ToList()
                    End Select
                Else
                    ' An empty filter keeps the caption order from collectionFields.
                    result = collectionFields
                End If

                Dim listBindingSource As BindingList(Of FieldDef) = New BindingList(Of FieldDef)
                If Not result Is Nothing Then
                    If result.Count > 0 Then
                        For Each fr In result
                            listBindingSource.Add(fr)
                        Next
                    End If
                End If

                'update the dgv with the new fields list
                AvailableDGV.DataSource = listBindingSource
                AvailableDGV.ResumeLayout()
            End If
            Exit Sub
        Catch ex As Exception
            AvailableDGV.DataSource = New BindingList(Of FieldDef)
            AvailableDGV.ResumeLayout()
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub AvailableDGV_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles AvailableDGV.RowsAdded
        ' Every row shares the selected form's collection, so that column is hidden.
        AvailableDGV.Columns("Collection").Visible = False

        ' Set the autosize mode for columns of interest.
        AvailableDGV.Columns("Caption").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        AvailableDGV.Columns("Name").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
    End Sub

End Class

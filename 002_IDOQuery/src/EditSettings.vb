''' <summary>
''' Shows the query settings in a property grid. The grid edits the decorator directly, so the
''' values are already stored when OK is pressed.
''' </summary>
Public Class EditSettings

    Public ReadOnly Property Settings As QuerySettingsDecorator
        Get
            Return CType(SettingsPropertyGrid.SelectedObject, QuerySettingsDecorator)
        End Get
    End Property

    Public Sub New(ByVal settings As QuerySettingsDecorator)

        InitializeComponent()

        SettingsPropertyGrid.SelectedObject = settings

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class

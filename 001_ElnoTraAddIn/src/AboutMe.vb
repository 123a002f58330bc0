''' <summary>
''' The add-in's about box: its name, version and description (with the license key when one is
''' stored).
''' </summary>
Public NotInheritable Class AboutMe

    Private Sub AboutMe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About ElnoTra"
        Me.LabelProductName.Text = "ElnoTra Add-In"
        Me.LabelVersion.Text = "Version " & My.Application.Info.Version.ToString
        Me.TextBoxDescription.Text = DecisionRibbon.ElnoTraDescription
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class

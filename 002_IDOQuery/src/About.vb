''' <summary>
''' The program's name, version and description, from the assembly's information.
''' </summary>
Public Class About

    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About " & My.Application.Info.Title
        ProductLabel.Text = My.Application.Info.ProductName
        VersionLabel.Text = "Version " & My.Application.Info.Version.ToString()
        DescriptionLabel.Text = My.Application.Info.Description
    End Sub

End Class

''' <summary>
''' Asks for the IDO runtime URL, user, password and configuration. Read the four properties only
''' after an OK result.
''' </summary>
Public Class EditRuntimeUrl

    Public ReadOnly Property RuntimeURL As String
        Get
            Return RuntimeUrlTextBox.Text.Trim()
        End Get
    End Property

    Public ReadOnly Property Username As String
        Get
            Return UsernameTextBox.Text.Trim()
        End Get
    End Property

    Public ReadOnly Property Password As String
        Get
            Return PasswordTextBox.Text
        End Get
    End Property

    Public ReadOnly Property Config As String
        Get
            Return ConfigTextBox.Text.Trim()
        End Get
    End Property

    Public Sub New(ByVal runtimeUrl As String, ByVal username As String, ByVal password As String, ByVal config As String)

        InitializeComponent()

        RuntimeUrlTextBox.Text = runtimeUrl
        UsernameTextBox.Text = username
        PasswordTextBox.Text = password
        ConfigTextBox.Text = config

    End Sub

    ''' <summary>
    ''' The Excel add-in passes its window first; the dialog is the same.
    ''' </summary>
    Public Sub New(ByVal owner As Object, ByVal runtimeUrl As String, ByVal username As String, ByVal password As String, ByVal config As String)
        Me.New(runtimeUrl, username, password, config)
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

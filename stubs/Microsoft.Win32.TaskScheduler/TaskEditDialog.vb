' Stand-in for the task scheduler wrapper's task editor (Microsoft.Win32.TaskScheduler.TaskEditDialog),
' which isn't served: a dialog that shows the task's name, description, program, arguments and
' trigger, lets the name, description and arguments be edited when editable, and on OK registers
' the task in the given folder when registerOnAccept.
Imports System.Windows.Forms

Namespace Microsoft.Win32.TaskScheduler

    Public Class TaskEditDialog
        Inherits Form

        Private ReadOnly _registerOnAccept As Boolean
        Private ReadOnly _folder As String
        Private ReadOnly _nameBox As New TextBox
        Private ReadOnly _descriptionBox As New TextBox
        Private ReadOnly _argumentsBox As New TextBox

        ''' <summary>
        ''' The service argument is never used; the task is registered through a TaskFolder built
        ''' from taskFolder. Only the name, description and arguments can be edited, unlike the
        ''' wrapper's full tabbed editor.
        ''' </summary>
        Public Sub New(service As TaskService, td As TaskDefinition, editable As Boolean, registerOnAccept As Boolean, Optional taskName As String = "", Optional taskFolder As String = "\")
            Definition = td
            _registerOnAccept = registerOnAccept
            _folder = taskFolder
            Text = "Create Task"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MinimizeBox = False
            MaximizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Drawing.Size(520, 300)

            Dim exec As ExecAction = td.Actions.OfType(Of ExecAction)().FirstOrDefault()
            Dim y As Integer = 12
            AddRow("Name:", _nameBox, taskName, editable, y)
            AddRow("Description:", _descriptionBox, td.RegistrationInfo.Description, editable, y)
            AddRow("Program:", New TextBox, If(exec Is Nothing, "", exec.Path), False, y)
            AddRow("Arguments:", _argumentsBox, If(exec Is Nothing, "", exec.Arguments), editable AndAlso exec IsNot Nothing, y)
            AddRow("Start in:", New TextBox, If(exec Is Nothing, "", exec.WorkingDirectory), False, y)
            AddRow("Trigger:", New TextBox, String.Join("; ", td.Triggers.Select(Function(t) t.ToString())), False, y)
            AddRow("Run as:", New TextBox, Environment.UserName & " (" & td.Principal.LogonType.ToString() & ")", False, y)

            Dim okButton As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Drawing.Point(340, y + 10)}
            Dim cancelButton As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Drawing.Point(425, y + 10)}
            AddHandler okButton.Click, AddressOf OkButton_Click
            Controls.Add(okButton)
            Controls.Add(cancelButton)
            AcceptButton = okButton
            Me.CancelButton = cancelButton
        End Sub

        Public ReadOnly Property Definition As TaskDefinition

        ''' <summary>The task registered on OK, else Nothing.</summary>
        Public Property Task As Task

        Private Sub AddRow(caption As String, box As TextBox, value As String, editable As Boolean, ByRef y As Integer)
            Controls.Add(New Label With {.Text = caption, .Location = New Drawing.Point(12, y + 3), .AutoSize = True})
            box.Text = value
            box.ReadOnly = Not editable
            box.Location = New Drawing.Point(100, y)
            box.Width = 405
            Controls.Add(box)
            y += 32
        End Sub

        Private Sub OkButton_Click(sender As Object, e As EventArgs)
            Definition.RegistrationInfo.Description = _descriptionBox.Text
            Dim exec As ExecAction = Definition.Actions.OfType(Of ExecAction)().FirstOrDefault()
            If exec IsNot Nothing Then exec.Arguments = _argumentsBox.Text
            If _registerOnAccept Then
                Try
                    Task = New TaskFolder(_folder).RegisterTaskDefinition(_nameBox.Text, Definition)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    DialogResult = DialogResult.None
                End Try
            End If
        End Sub
    End Class

End Namespace

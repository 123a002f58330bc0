' Lets the user pick an XML IDO definition file, lists the IDO names found in it, and sends the
' chosen names with the file text to the server through the IDO client's ImportFromXmlString
' method. BrowseButton_Click has to run first: it fills _xml, the list box and the referenced
' class and assembly lists, which OK_Button_Click later joins into comma-separated arguments. The
' outcome is reported through DialogResult, which is set to OK only when the returned message is
' empty.
Imports System.IO

Public Class ImportIDO
    Dim _ido As IDOClient
    Dim _xml As String = ""
    ''' <summary>
    ''' Names taken from PropertyClassDef elements. This stays Nothing until a file is parsed, and
    ''' then an empty string is sent in its place.
    ''' </summary>
    Dim _referencedClasses As List(Of String) = Nothing
    Dim _referencedAssemblies As List(Of String) = Nothing
    Public Sub New(ByVal ido As IDOClient)

        ' This call is required by the designer.
        InitializeComponent()

        _ido = ido
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Async Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Dim result As String
        Try
            Application.UseWaitCursor = True
            ' Or evaluates both sides, but _xml starts as "" and is only replaced by the string
            ' read from the file, so Trim never runs on Nothing.
            If ImportFilenameTextBox.Text.Trim = "" Or _xml.Trim = "" Then Throw New Exception("Please provide an import file name.")
            If IdoNameListBox.SelectedItems.Count = 0 Then Throw New Exception("Please select at least one IDO to import.")
            Dim idoList As New List(Of String)
            For Each ido As String In IdoNameListBox.SelectedItems
                idoList.Add(ido)
            Next
            Dim selectedIdos As String = String.Join(",", idoList.ToArray)
            Dim referencedClasses As String = ""
            If _referencedClasses IsNot Nothing AndAlso _referencedClasses.Count > 0 Then referencedClasses = String.Join(",", _referencedClasses.ToArray)
            Dim referencedAssemblies As String = ""
            If _referencedAssemblies IsNot Nothing AndAlso _referencedAssemblies.Count > 0 Then referencedAssemblies = String.Join(",", _referencedAssemblies.ToArray)
            ' Order matters: the file text, the IDO list, the classes, the assemblies, then a
            ' fifth slot that is read back after the call as error text.
            Dim parm As New List(Of String)
            parm.Add(_xml)
            parm.Add(selectedIdos)
            parm.Add(referencedClasses)
            parm.Add(referencedAssemblies)
            parm.Add("")
            ' The server call runs off the UI thread. An exception it raises is rethrown at the
            ' Await and handled by the outer Catch.
            Await Task.Run(Function()
                               Try

                                   _ido.CallMethod("IdoCollections", "ImportFromXmlString", parm)
                               Catch ex As Exception
                                   Throw ex
                               End Try

                               Return True


                           End Function)
            ' For example, if slot 4 still holds "", the import counts as a success and the dialog
            ' closes with OK.
            result = parm(4)

            If Not result = "" Then
                Throw New Exception(result)
            End If

            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            Application.UseWaitCursor = False
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' None keeps the dialog open, so the user can change the selection and try again.
            DialogResult = Windows.Forms.DialogResult.None
        Finally
            Application.UseWaitCursor = False
        End Try
    End Sub

    Private Async Sub BrowseButton_Click(sender As Object, e As EventArgs) Handles BrowseButton.Click
        Try
            Using ofd As New OpenFileDialog
                With ofd
                    .Filter = "IDO Definition Files|*.xml"
                    .FilterIndex = 0
                    .InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                    .Multiselect = False
                    .Title = "Import IDO"
                    ' Exit Try leaves the outer Try, and the Using block still disposes the
                    ' dialog.
                    If .ShowDialog <> DialogResult.OK Then Exit Try
                End With
                Try
                    Application.UseWaitCursor = True
                    ImportFilenameTextBox.Text = ofd.FileName
                    IdoNameListBox.SuspendLayout()
                    ' The list is cleared before reading, so a file that fails to parse leaves the
                    ' list empty.
                    IdoNameListBox.Items.Clear()
                    Using sr As New StreamReader(ofd.FileName)
                        _xml = Await sr.ReadToEndAsync()

                    End Using
                    Dim doc As XDocument = XDocument.Parse(_xml)
                    ' Descendants searches at any depth, so two IDODefinition elements named A and
                    ' B give the list A, B.
                    Dim idoList As List(Of String) = (From attrib In doc.Descendants("IDODefinition").Attributes("Name") Select attrib.Value).ToList
                    _referencedClasses = (From attrib In doc.Descendants("PropertyClassDef").Attributes("Name") Select attrib.Value).ToList
                    ' The text of each AssemblyName found under CustomAssembly elements is kept
                    ' for the assemblies argument.
                    _referencedAssemblies = (From elem In doc.Descendants("CustomAssembly").Descendants("AssemblyName") Select elem.Value).ToList
                    If idoList IsNot Nothing AndAlso idoList.Count > 0 Then
                        For Each ido As String In idoList
                            IdoNameListBox.Items.Add(ido)
                        Next
                    End If

                Catch ex As Exception
                    Application.UseWaitCursor = False
                    MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    ' This pairs with SuspendLayout and runs even when reading or parsing fails.
                    IdoNameListBox.ResumeLayout()
                    Application.UseWaitCursor = False
                End Try
            End Using

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class

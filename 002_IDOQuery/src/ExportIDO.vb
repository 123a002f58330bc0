' Shows a dialog for exporting IDO definitions to an XML file. The constructor groups the rows of
' the collections table by ServerName into a dictionary of distinct CollectionName lists, and the
' server names fill the project combo box. Choosing a project fills the IDO list box from that
' dictionary, and the Browse button puts a save path into the file name text box. OK checks those
' three inputs, then calls GenerateXml on a worker thread with a positional argument list. It
' reads the XML and an error message back from that list and writes the XML to the chosen file.
Imports System.Collections.Generic
Imports System.IO

Public Class ExportIDO

    Private _ido As IDOClient = Nothing
    ''' <summary>
    ''' Built only in the constructor and read-only afterwards; each key holds its collection names
    ''' in first-seen order.
    ''' </summary>
    Private _IdoCollections As Dictionary(Of String, List(Of String)) = Nothing

    Public Sub New(ByVal ido As IDOClient, ByVal collections As DataTable)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        _ido = ido
        _IdoCollections = New Dictionary(Of String, List(Of String))
        Dim row As DataRow

        If (collections.Rows.Count > 0) Then

            Dim servername, colname As String

            For Each row In collections.Rows
                servername = row("ServerName").ToString()
                colname = row("CollectionName").ToString()
                ' Creates the list on the first row for a server, so later rows can append to it.
                If Not (_IdoCollections.ContainsKey(servername)) Then
                    _IdoCollections.Add(servername, New List(Of String)())
                End If
                ' Skips duplicate rows; rows (A,X), (A,X), (A,Y) give A → [X, Y].
                If Not (_IdoCollections(servername).Contains(colname)) Then
                    _IdoCollections(servername).Add(colname)
                End If
            Next

        End If

        ' Load project name combobox
        If _IdoCollections.Keys.Count > 0 Then
            For Each Project As String In _IdoCollections.Keys
                ProjectNameComboBox.Items.Add(Project)
            Next
        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub BrowseButton_Click(sender As Object, e As EventArgs) Handles BrowseButton.Click

        Try
            Using SaveDialog As New SaveFileDialog
                SaveDialog.Filter = "IDO Definition Files|*.xml"
                SaveDialog.FilterIndex = 0
                SaveDialog.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                SaveDialog.Title = "Export IDO"
                ' Only records the path; nothing is written until OK succeeds.
                If SaveDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    ExportFilenameTextBox.Text = SaveDialog.FileName
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub ProjectNameComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ProjectNameComboBox.SelectedIndexChanged

        Try
            Application.UseWaitCursor = True
            IdoNameListBox.SuspendLayout()
            ' Clears the list first so that switching projects never mixes IDO names from two
            ' servers.
            IdoNameListBox.Items.Clear()

            Dim selproj As String = CStr(ProjectNameComboBox.SelectedItem)

            If (_IdoCollections.ContainsKey(selproj) AndAlso _
                _IdoCollections(selproj).Count > 0) Then

                For Each idoname As String In _IdoCollections(selproj)

                    IdoNameListBox.Items.Add(idoname)

                Next

            End If

        Catch ex As Exception
            Application.UseWaitCursor = False
            MessageBox.Show(ex.ToString(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on success and on error, so layout is always resumed and the wait cursor
            ' cleared.
            IdoNameListBox.ResumeLayout()
            Application.UseWaitCursor = False
        End Try

    End Sub


    Private Async Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click

        Try

            Application.UseWaitCursor = True

            ' check for needed information

            Dim exportfilename As String = ExportFilenameTextBox.Text

            ' Each validation failure throws; the Catch below shows the message and keeps the
            ' dialog open.
            If (exportfilename.Trim() = "") Then
                Throw New Exception("Please provide an export file name.")
            End If

            Dim projname As String = CStr(ProjectNameComboBox.SelectedItem)

            If (projname Is Nothing OrElse projname.Trim() = "") Then
                Throw New Exception("Please select an IDO Project name.")
            End If

            If (IdoNameListBox.SelectedItems.Count = 0) Then
                Throw New Exception("Please select at least one IDO to export.")
            End If

            Dim idonames As List(Of String) = (From idoname As String In IdoNameListBox.SelectedItems
                                               Select idoname).ToList()

            ' Joins the selected names into one comma-separated value, e.g. X and Y give "X,Y".
            Dim colnames As String = String.Join(",", idonames.ToArray())

            ' Positional arguments for GenerateXml: project, collection names, then fixed values.
            ' The code below reads the XML from slot 7 and an error message from slot 8, so the
            ' call must fill those slots.
            Dim args As New List(Of String)

            args.Add(projname)
            args.Add(colnames)
            args.Add("")
            args.Add("")
            args.Add("2")
            args.Add("3")
            args.Add("3")
            args.Add("")
            args.Add("")

            ' Runs the server call off the UI thread. Await resumes on the UI thread, and an
            ' exception from the call comes back through Await into the Catch below.
            Await Task.Run(Function()
                               Try
                                   _ido.CallMethod("IdoCollections", "GenerateXml", args)
                               Catch ex As Exception
                                   Throw ex
                               End Try
                               Return True
                           End Function)

            Dim errmsg As String = args(8)
            Dim xmltext As String = args(7)

            If (errmsg <> "") Then
                Throw New Exception(errmsg)
            End If

            ' False makes the writer overwrite any existing file rather than append.
            Using sw As New StreamWriter(exportfilename, False)
                Await sw.WriteAsync(xmltext)
            End Using

            ' Reached only after the XML is written, so OK means the file exists.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Application.UseWaitCursor = False
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' None stops the button's result from closing the dialog after an error, so the user
            ' can correct the input.
            Me.DialogResult = Windows.Forms.DialogResult.None
        Finally
            Application.UseWaitCursor = False
        End Try

    End Sub

End Class

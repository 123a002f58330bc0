<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportIDO
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.HelpProvider = New System.Windows.Forms.HelpProvider()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ExportFilenameTextBox = New System.Windows.Forms.TextBox()
        Me.ProjectNameComboBox = New System.Windows.Forms.ComboBox()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.IdoNameListBox = New System.Windows.Forms.ListBox()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Export Filename:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Project Name:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 79)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3, 12, 3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(83, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "IDOs To Export:"
        '
        'ExportFilenameTextBox
        '
        Me.ExportFilenameTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.ExportFilenameTextBox.Location = New System.Drawing.Point(103, 14)
        Me.ExportFilenameTextBox.Margin = New System.Windows.Forms.Padding(3, 9, 3, 3)
        Me.ExportFilenameTextBox.Name = "ExportFilenameTextBox"
        Me.ExportFilenameTextBox.ReadOnly = True
        Me.ExportFilenameTextBox.Size = New System.Drawing.Size(388, 20)
        Me.ExportFilenameTextBox.TabIndex = 6
        '
        'ProjectNameComboBox
        '
        Me.ProjectNameComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ProjectNameComboBox.FormattingEnabled = True
        Me.ProjectNameComboBox.Location = New System.Drawing.Point(103, 46)
        Me.ProjectNameComboBox.Margin = New System.Windows.Forms.Padding(3, 9, 3, 3)
        Me.ProjectNameComboBox.Name = "ProjectNameComboBox"
        Me.ProjectNameComboBox.Size = New System.Drawing.Size(200, 21)
        Me.ProjectNameComboBox.TabIndex = 7
        '
        'BrowseButton
        '
        Me.BrowseButton.Location = New System.Drawing.Point(497, 12)
        Me.BrowseButton.Name = "BrowseButton"
        Me.BrowseButton.Size = New System.Drawing.Size(75, 23)
        Me.BrowseButton.TabIndex = 8
        Me.BrowseButton.Text = "Browse..."
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'IdoNameListBox
        '
        Me.IdoNameListBox.FormattingEnabled = True
        Me.IdoNameListBox.Location = New System.Drawing.Point(103, 79)
        Me.IdoNameListBox.Margin = New System.Windows.Forms.Padding(3, 9, 3, 3)
        Me.IdoNameListBox.Name = "IdoNameListBox"
        Me.IdoNameListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.IdoNameListBox.Size = New System.Drawing.Size(200, 199)
        Me.IdoNameListBox.TabIndex = 9
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(497, 325)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 10
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(416, 325)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 11
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'ExportIDO
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(584, 360)
        Me.ControlBox = False
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.IdoNameListBox)
        Me.Controls.Add(Me.BrowseButton)
        Me.Controls.Add(Me.ProjectNameComboBox)
        Me.Controls.Add(Me.ExportFilenameTextBox)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExportIDO"
        Me.ShowInTaskbar = False
        Me.Text = "Export IDO Definition"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents HelpProvider As System.Windows.Forms.HelpProvider
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ExportFilenameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ProjectNameComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents IdoNameListBox As System.Windows.Forms.ListBox
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
End Class

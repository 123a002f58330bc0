<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChooseIdoName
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChooseIdoName))
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.IDOCollectionsGroupBox = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.FindCollectionButton = New System.Windows.Forms.Button()
        Me.FindCollectionTextBox = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.IDOCollectionsListBox = New System.Windows.Forms.ListBox()
        Me.IDOCollectionsGroupBox.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(123, 226)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(2)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 1
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(194, 226)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(2)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 2
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'IDOCollectionsGroupBox
        '
        Me.IDOCollectionsGroupBox.Controls.Add(Me.Panel1)
        Me.IDOCollectionsGroupBox.Controls.Add(Me.IDOCollectionsListBox)
        Me.IDOCollectionsGroupBox.Location = New System.Drawing.Point(11, 11)
        Me.IDOCollectionsGroupBox.Margin = New System.Windows.Forms.Padding(2)
        Me.IDOCollectionsGroupBox.Name = "IDOCollectionsGroupBox"
        Me.IDOCollectionsGroupBox.Padding = New System.Windows.Forms.Padding(2)
        Me.IDOCollectionsGroupBox.Size = New System.Drawing.Size(250, 211)
        Me.IDOCollectionsGroupBox.TabIndex = 0
        Me.IDOCollectionsGroupBox.TabStop = False
        Me.IDOCollectionsGroupBox.Text = "IDO Collections"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.FindCollectionButton)
        Me.Panel1.Controls.Add(Me.FindCollectionTextBox)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Location = New System.Drawing.Point(2, 18)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(246, 33)
        Me.Panel1.TabIndex = 0
        '
        'FindCollectionButton
        '
        Me.FindCollectionButton.Location = New System.Drawing.Point(195, 3)
        Me.FindCollectionButton.Name = "FindCollectionButton"
        Me.FindCollectionButton.Size = New System.Drawing.Size(48, 23)
        Me.FindCollectionButton.TabIndex = 1
        Me.FindCollectionButton.Text = "Find"
        Me.FindCollectionButton.UseVisualStyleBackColor = True
        '
        'FindCollectionTextBox
        '
        Me.FindCollectionTextBox.Location = New System.Drawing.Point(55, 5)
        Me.FindCollectionTextBox.Name = "FindCollectionTextBox"
        Me.FindCollectionTextBox.Size = New System.Drawing.Size(134, 20)
        Me.FindCollectionTextBox.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(5, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(44, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Search:"
        '
        'IDOCollectionsListBox
        '
        Me.IDOCollectionsListBox.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.IDOCollectionsListBox.FormattingEnabled = True
        Me.IDOCollectionsListBox.Location = New System.Drawing.Point(2, 49)
        Me.IDOCollectionsListBox.Margin = New System.Windows.Forms.Padding(2)
        Me.IDOCollectionsListBox.Name = "IDOCollectionsListBox"
        Me.IDOCollectionsListBox.Size = New System.Drawing.Size(246, 160)
        Me.IDOCollectionsListBox.TabIndex = 1
        '
        'ChooseIdoName
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(271, 264)
        Me.ControlBox = False
        Me.Controls.Add(Me.IDOCollectionsGroupBox)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "ChooseIdoName"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Choose IDO"
        Me.IDOCollectionsGroupBox.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents IDOCollectionsGroupBox As GroupBox
    Friend WithEvents IDOCollectionsListBox As ListBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents FindCollectionButton As Button
    Friend WithEvents FindCollectionTextBox As TextBox
    Friend WithEvents Label7 As Label
End Class

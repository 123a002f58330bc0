<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ViewCsiFormsAndFields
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
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ViewCsiFormsAndFields))
        Me.FilterPanel = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FormCollectionsRadioButton = New System.Windows.Forms.RadioButton()
        Me.FormCaptionsRadioButton = New System.Windows.Forms.RadioButton()
        Me.FormNamesRadioButton = New System.Windows.Forms.RadioButton()
        Me.FilterFormsButton = New System.Windows.Forms.Button()
        Me.FilterFormsTextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ListViewPanel = New System.Windows.Forms.Panel()
        Me.FormsDGV = New System.Windows.Forms.DataGridView()
        Me.AvailableGroupBox = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.FieldCaptionsRadioButton = New System.Windows.Forms.RadioButton()
        Me.FieldNamesRadioButton = New System.Windows.Forms.RadioButton()
        Me.FilterFieldsButton = New System.Windows.Forms.Button()
        Me.FilterFieldsTextBox = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.AvailableDGV = New System.Windows.Forms.DataGridView()
        Me.AvailableToolStrip = New System.Windows.Forms.ToolStrip()
        Me.SearchByNameToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.FilterToolStripTextBox = New System.Windows.Forms.ToolStripTextBox()
        Me.SearchToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.FormsGroupBox = New System.Windows.Forms.GroupBox()
        Me.FilterPanel.SuspendLayout()
        Me.ListViewPanel.SuspendLayout()
        CType(Me.FormsDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AvailableGroupBox.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.AvailableDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AvailableToolStrip.SuspendLayout()
        Me.FormsGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'FilterPanel
        '
        Me.FilterPanel.Controls.Add(Me.Label2)
        Me.FilterPanel.Controls.Add(Me.FormCollectionsRadioButton)
        Me.FilterPanel.Controls.Add(Me.FormCaptionsRadioButton)
        Me.FilterPanel.Controls.Add(Me.FormNamesRadioButton)
        Me.FilterPanel.Controls.Add(Me.FilterFormsButton)
        Me.FilterPanel.Controls.Add(Me.FilterFormsTextBox)
        Me.FilterPanel.Controls.Add(Me.Label1)
        Me.FilterPanel.Location = New System.Drawing.Point(6, 19)
        Me.FilterPanel.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.FilterPanel.Name = "FilterPanel"
        Me.FilterPanel.Size = New System.Drawing.Size(467, 65)
        Me.FilterPanel.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Filter By:"
        '
        'FormCollectionsRadioButton
        '
        Me.FormCollectionsRadioButton.AutoSize = True
        Me.FormCollectionsRadioButton.Location = New System.Drawing.Point(209, 12)
        Me.FormCollectionsRadioButton.Margin = New System.Windows.Forms.Padding(12, 3, 3, 3)
        Me.FormCollectionsRadioButton.Name = "FormCollectionsRadioButton"
        Me.FormCollectionsRadioButton.Size = New System.Drawing.Size(71, 17)
        Me.FormCollectionsRadioButton.TabIndex = 2
        Me.FormCollectionsRadioButton.TabStop = True
        Me.FormCollectionsRadioButton.Text = "Collection"
        Me.FormCollectionsRadioButton.UseVisualStyleBackColor = True
        '
        'FormCaptionsRadioButton
        '
        Me.FormCaptionsRadioButton.AutoSize = True
        Me.FormCaptionsRadioButton.Location = New System.Drawing.Point(65, 12)
        Me.FormCaptionsRadioButton.Name = "FormCaptionsRadioButton"
        Me.FormCaptionsRadioButton.Size = New System.Drawing.Size(61, 17)
        Me.FormCaptionsRadioButton.TabIndex = 0
        Me.FormCaptionsRadioButton.TabStop = True
        Me.FormCaptionsRadioButton.Text = "Caption"
        Me.FormCaptionsRadioButton.UseVisualStyleBackColor = True
        '
        'FormNamesRadioButton
        '
        Me.FormNamesRadioButton.AutoSize = True
        Me.FormNamesRadioButton.Location = New System.Drawing.Point(141, 12)
        Me.FormNamesRadioButton.Margin = New System.Windows.Forms.Padding(12, 3, 3, 3)
        Me.FormNamesRadioButton.Name = "FormNamesRadioButton"
        Me.FormNamesRadioButton.Size = New System.Drawing.Size(53, 17)
        Me.FormNamesRadioButton.TabIndex = 1
        Me.FormNamesRadioButton.TabStop = True
        Me.FormNamesRadioButton.Text = "Name"
        Me.FormNamesRadioButton.UseVisualStyleBackColor = True
        '
        'FilterFormsButton
        '
        Me.FilterFormsButton.Location = New System.Drawing.Point(414, 33)
        Me.FilterFormsButton.Name = "FilterFormsButton"
        Me.FilterFormsButton.Size = New System.Drawing.Size(50, 23)
        Me.FilterFormsButton.TabIndex = 4
        Me.FilterFormsButton.Text = "Filter"
        Me.FilterFormsButton.UseVisualStyleBackColor = True
        '
        'FilterFormsTextBox
        '
        Me.FilterFormsTextBox.Location = New System.Drawing.Point(48, 35)
        Me.FilterFormsTextBox.Name = "FilterFormsTextBox"
        Me.FilterFormsTextBox.Size = New System.Drawing.Size(360, 20)
        Me.FilterFormsTextBox.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Find:"
        '
        'ListViewPanel
        '
        Me.ListViewPanel.Controls.Add(Me.FormsDGV)
        Me.ListViewPanel.Location = New System.Drawing.Point(6, 84)
        Me.ListViewPanel.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.ListViewPanel.Name = "ListViewPanel"
        Me.ListViewPanel.Size = New System.Drawing.Size(467, 447)
        Me.ListViewPanel.TabIndex = 0
        '
        'FormsDGV
        '
        Me.FormsDGV.AllowUserToAddRows = False
        Me.FormsDGV.AllowUserToDeleteRows = False
        Me.FormsDGV.AllowUserToResizeColumns = False
        Me.FormsDGV.AllowUserToResizeRows = False
        Me.FormsDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.FormsDGV.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.FormsDGV.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.FormsDGV.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.ControlDarkDark
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlLightLight
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FormsDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.FormsDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FormsDGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FormsDGV.GridColor = System.Drawing.SystemColors.ControlLight
        Me.FormsDGV.Location = New System.Drawing.Point(0, 0)
        Me.FormsDGV.MultiSelect = False
        Me.FormsDGV.Name = "FormsDGV"
        Me.FormsDGV.ReadOnly = True
        Me.FormsDGV.RowHeadersVisible = False
        Me.FormsDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.FormsDGV.Size = New System.Drawing.Size(467, 447)
        Me.FormsDGV.TabIndex = 0
        '
        'AvailableGroupBox
        '
        Me.AvailableGroupBox.Controls.Add(Me.Panel1)
        Me.AvailableGroupBox.Controls.Add(Me.AvailableDGV)
        Me.AvailableGroupBox.Controls.Add(Me.AvailableToolStrip)
        Me.AvailableGroupBox.Location = New System.Drawing.Point(497, 12)
        Me.AvailableGroupBox.Name = "AvailableGroupBox"
        Me.AvailableGroupBox.Size = New System.Drawing.Size(275, 537)
        Me.AvailableGroupBox.TabIndex = 1
        Me.AvailableGroupBox.TabStop = False
        Me.AvailableGroupBox.Text = "Fields"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.FieldCaptionsRadioButton)
        Me.Panel1.Controls.Add(Me.FieldNamesRadioButton)
        Me.Panel1.Controls.Add(Me.FilterFieldsButton)
        Me.Panel1.Controls.Add(Me.FilterFieldsTextBox)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Location = New System.Drawing.Point(6, 19)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(263, 65)
        Me.Panel1.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(47, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Filter By:"
        '
        'FieldCaptionsRadioButton
        '
        Me.FieldCaptionsRadioButton.AutoSize = True
        Me.FieldCaptionsRadioButton.Location = New System.Drawing.Point(65, 12)
        Me.FieldCaptionsRadioButton.Name = "FieldCaptionsRadioButton"
        Me.FieldCaptionsRadioButton.Size = New System.Drawing.Size(61, 17)
        Me.FieldCaptionsRadioButton.TabIndex = 0
        Me.FieldCaptionsRadioButton.TabStop = True
        Me.FieldCaptionsRadioButton.Text = "Caption"
        Me.FieldCaptionsRadioButton.UseVisualStyleBackColor = True
        '
        'FieldNamesRadioButton
        '
        Me.FieldNamesRadioButton.AutoSize = True
        Me.FieldNamesRadioButton.Location = New System.Drawing.Point(141, 12)
        Me.FieldNamesRadioButton.Margin = New System.Windows.Forms.Padding(12, 3, 3, 3)
        Me.FieldNamesRadioButton.Name = "FieldNamesRadioButton"
        Me.FieldNamesRadioButton.Size = New System.Drawing.Size(53, 17)
        Me.FieldNamesRadioButton.TabIndex = 1
        Me.FieldNamesRadioButton.TabStop = True
        Me.FieldNamesRadioButton.Text = "Name"
        Me.FieldNamesRadioButton.UseVisualStyleBackColor = True
        '
        'FilterFieldsButton
        '
        Me.FilterFieldsButton.Location = New System.Drawing.Point(210, 33)
        Me.FilterFieldsButton.Name = "FilterFieldsButton"
        Me.FilterFieldsButton.Size = New System.Drawing.Size(50, 23)
        Me.FilterFieldsButton.TabIndex = 4
        Me.FilterFieldsButton.Text = "Filter"
        Me.FilterFieldsButton.UseVisualStyleBackColor = True
        '
        'FilterFieldsTextBox
        '
        Me.FilterFieldsTextBox.Location = New System.Drawing.Point(48, 35)
        Me.FilterFieldsTextBox.Name = "FilterFieldsTextBox"
        Me.FilterFieldsTextBox.Size = New System.Drawing.Size(156, 20)
        Me.FilterFieldsTextBox.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 38)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Find:"
        '
        'AvailableDGV
        '
        Me.AvailableDGV.AllowUserToAddRows = False
        Me.AvailableDGV.AllowUserToDeleteRows = False
        Me.AvailableDGV.AllowUserToResizeColumns = False
        Me.AvailableDGV.AllowUserToResizeRows = False
        Me.AvailableDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.AvailableDGV.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.AvailableDGV.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.AvailableDGV.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.ControlDarkDark
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlLightLight
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AvailableDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.AvailableDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.AvailableDGV.Location = New System.Drawing.Point(6, 84)
        Me.AvailableDGV.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.AvailableDGV.MultiSelect = False
        Me.AvailableDGV.Name = "AvailableDGV"
        Me.AvailableDGV.ReadOnly = True
        Me.AvailableDGV.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.AvailableDGV.RowHeadersVisible = False
        Me.AvailableDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.AvailableDGV.Size = New System.Drawing.Size(263, 447)
        Me.AvailableDGV.TabIndex = 2
        '
        'AvailableToolStrip
        '
        Me.AvailableToolStrip.AutoSize = False
        Me.AvailableToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.AvailableToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SearchByNameToolStripButton, Me.FilterToolStripTextBox, Me.SearchToolStripButton})
        Me.AvailableToolStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.AvailableToolStrip.Location = New System.Drawing.Point(3, 16)
        Me.AvailableToolStrip.Name = "AvailableToolStrip"
        Me.AvailableToolStrip.Size = New System.Drawing.Size(304, 50)
        Me.AvailableToolStrip.TabIndex = 1
        Me.AvailableToolStrip.Text = "ToolStrip1"
        Me.AvailableToolStrip.Visible = False
        '
        'SearchByNameToolStripButton
        '
        Me.SearchByNameToolStripButton.Image = CType(resources.GetObject("SearchByNameToolStripButton.Image"), System.Drawing.Image)
        Me.SearchByNameToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SearchByNameToolStripButton.Name = "SearchByNameToolStripButton"
        Me.SearchByNameToolStripButton.Size = New System.Drawing.Size(218, 20)
        Me.SearchByNameToolStripButton.Text = "Search By Name Instead of Caption?"
        '
        'FilterToolStripTextBox
        '
        Me.FilterToolStripTextBox.Name = "FilterToolStripTextBox"
        Me.FilterToolStripTextBox.Size = New System.Drawing.Size(175, 23)
        '
        'SearchToolStripButton
        '
        Me.SearchToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.SearchToolStripButton.Image = CType(resources.GetObject("SearchToolStripButton.Image"), System.Drawing.Image)
        Me.SearchToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SearchToolStripButton.Name = "SearchToolStripButton"
        Me.SearchToolStripButton.Size = New System.Drawing.Size(37, 19)
        Me.SearchToolStripButton.Text = "Filter"
        '
        'FormsGroupBox
        '
        Me.FormsGroupBox.Controls.Add(Me.ListViewPanel)
        Me.FormsGroupBox.Controls.Add(Me.FilterPanel)
        Me.FormsGroupBox.Location = New System.Drawing.Point(12, 12)
        Me.FormsGroupBox.Name = "FormsGroupBox"
        Me.FormsGroupBox.Size = New System.Drawing.Size(479, 537)
        Me.FormsGroupBox.TabIndex = 2
        Me.FormsGroupBox.TabStop = False
        Me.FormsGroupBox.Text = "Forms"
        '
        'ViewCsiFormsAndFields
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.FormsGroupBox)
        Me.Controls.Add(Me.AvailableGroupBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ViewCsiFormsAndFields"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "View Available CSI Forms & Fields"
        Me.FilterPanel.ResumeLayout(False)
        Me.FilterPanel.PerformLayout()
        Me.ListViewPanel.ResumeLayout(False)
        CType(Me.FormsDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AvailableGroupBox.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.AvailableDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AvailableToolStrip.ResumeLayout(False)
        Me.AvailableToolStrip.PerformLayout()
        Me.FormsGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents FilterPanel As System.Windows.Forms.Panel
    Friend WithEvents FilterFormsButton As System.Windows.Forms.Button
    Friend WithEvents FilterFormsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListViewPanel As System.Windows.Forms.Panel
    Friend WithEvents FormsDGV As System.Windows.Forms.DataGridView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FormCollectionsRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents FormCaptionsRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents FormNamesRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AvailableGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents AvailableDGV As System.Windows.Forms.DataGridView
    Friend WithEvents AvailableToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents SearchByNameToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FilterToolStripTextBox As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents SearchToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FormsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents FieldCaptionsRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents FieldNamesRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents FilterFieldsButton As System.Windows.Forms.Button
    Friend WithEvents FilterFieldsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ViewDebugLog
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
        Me.DebugLogRichTextBox = New System.Windows.Forms.RichTextBox()
        Me.ViewerPanel = New System.Windows.Forms.Panel()
        Me.ViewerPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'DebugLogRichTextBox
        '
        Me.DebugLogRichTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DebugLogRichTextBox.Location = New System.Drawing.Point(2, 2)
        Me.DebugLogRichTextBox.Name = "DebugLogRichTextBox"
        Me.DebugLogRichTextBox.ReadOnly = True
        Me.DebugLogRichTextBox.Size = New System.Drawing.Size(580, 357)
        Me.DebugLogRichTextBox.TabIndex = 0
        Me.DebugLogRichTextBox.Text = ""
        Me.DebugLogRichTextBox.WordWrap = False
        '
        'ViewerPanel
        '
        Me.ViewerPanel.Controls.Add(Me.DebugLogRichTextBox)
        Me.ViewerPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ViewerPanel.Location = New System.Drawing.Point(0, 0)
        Me.ViewerPanel.Name = "ViewerPanel"
        Me.ViewerPanel.Padding = New System.Windows.Forms.Padding(2)
        Me.ViewerPanel.Size = New System.Drawing.Size(584, 361)
        Me.ViewerPanel.TabIndex = 1
        '
        'ViewDebugLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 361)
        Me.Controls.Add(Me.ViewerPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ViewDebugLog"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Log"
        Me.ViewerPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DebugLogRichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents ViewerPanel As System.Windows.Forms.Panel
End Class

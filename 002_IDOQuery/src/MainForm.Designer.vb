<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.tsMain = New System.Windows.Forms.ToolStrip()
        Me.tsbConnect = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbOpenDataSet = New System.Windows.Forms.ToolStripButton()
        Me.tspbBusy = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSaveDataSet = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbDiscardIdoCache = New System.Windows.Forms.ToolStripButton()
        Me.dgvMain = New IDOQuery.DoubleBufferedDataGridView()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbAbout = New System.Windows.Forms.ToolStripButton()
        Me.tsMain.SuspendLayout()
        CType(Me.dgvMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tsMain
        '
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbConnect, Me.ToolStripSeparator1, Me.tsbOpenDataSet, Me.tspbBusy, Me.ToolStripSeparator2, Me.tsbSaveDataSet, Me.ToolStripSeparator3, Me.tsbDiscardIdoCache, Me.ToolStripSeparator4, Me.tsbAbout})
        Me.tsMain.Location = New System.Drawing.Point(0, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(584, 25)
        Me.tsMain.TabIndex = 0
        Me.tsMain.Text = "Menu"
        '
        'tsbConnect
        '
        Me.tsbConnect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbConnect.Image = CType(resources.GetObject("tsbConnect.Image"), System.Drawing.Image)
        Me.tsbConnect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbConnect.Name = "tsbConnect"
        Me.tsbConnect.Size = New System.Drawing.Size(56, 22)
        Me.tsbConnect.Text = "Connect"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbOpenDataSet
        '
        Me.tsbOpenDataSet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbOpenDataSet.Image = My.Resources.Resources.icons8_search_16
        Me.tsbOpenDataSet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpenDataSet.Name = "tsbOpenDataSet"
        Me.tsbOpenDataSet.Size = New System.Drawing.Size(83, 22)
        Me.tsbOpenDataSet.Text = "Open DataSet"
        '
        'tspbBusy
        '
        Me.tspbBusy.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tspbBusy.Name = "tspbBusy"
        Me.tspbBusy.Size = New System.Drawing.Size(150, 22)
        Me.tspbBusy.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.tspbBusy.Visible = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSaveDataSet
        '
        Me.tsbSaveDataSet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSaveDataSet.Image = CType(resources.GetObject("tsbSaveDataSet.Image"), System.Drawing.Image)
        Me.tsbSaveDataSet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSaveDataSet.Name = "tsbSaveDataSet"
        Me.tsbSaveDataSet.Size = New System.Drawing.Size(78, 22)
        Me.tsbSaveDataSet.Text = "Save DataSet"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tsbDiscardIdoCache
        '
        Me.tsbDiscardIdoCache.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbDiscardIdoCache.Image = CType(resources.GetObject("tsbDiscardIdoCache.Image"), System.Drawing.Image)
        Me.tsbDiscardIdoCache.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDiscardIdoCache.Name = "tsbDiscardIdoCache"
        Me.tsbDiscardIdoCache.Size = New System.Drawing.Size(109, 22)
        Me.tsbDiscardIdoCache.Text = "Discard IDO Cache"
        '
        'dgvMain
        '
        Me.dgvMain.AllowUserToOrderColumns = True
        Me.dgvMain.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvMain.Location = New System.Drawing.Point(0, 25)
        Me.dgvMain.Name = "dgvMain"
        Me.dgvMain.Size = New System.Drawing.Size(584, 336)
        Me.dgvMain.TabIndex = 1
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'tsbAbout
        '
        Me.tsbAbout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbAbout.Image = CType(resources.GetObject("tsbAbout.Image"), System.Drawing.Image)
        Me.tsbAbout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAbout.Name = "tsbAbout"
        Me.tsbAbout.Size = New System.Drawing.Size(44, 22)
        Me.tsbAbout.Text = "About"
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 361)
        Me.Controls.Add(Me.dgvMain)
        Me.Controls.Add(Me.tsMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MainForm"
        Me.Text = "IDO Query"
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        CType(Me.dgvMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbOpenDataSet As System.Windows.Forms.ToolStripButton
    Friend WithEvents dgvMain As IDOQuery.DoubleBufferedDataGridView
    Friend WithEvents tspbBusy As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents tsbConnect As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents tsbDiscardIdoCache As ToolStripButton
    Friend WithEvents tsbSaveDataSet As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents tsbAbout As ToolStripButton
End Class

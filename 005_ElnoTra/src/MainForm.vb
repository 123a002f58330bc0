<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even if disposing the component
        ' container throws, and the container, which also owns ShowLogToolTip, is only released on
        ' an explicit dispose.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.OpenFileButton = New System.Windows.Forms.Button()
        Me.MainOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.IncrementalProgressBar = New System.Windows.Forms.ProgressBar()
        Me.AddLicenseButton = New System.Windows.Forms.Button()
        Me.OverallProgressBar = New System.Windows.Forms.ProgressBar()
        Me.ShowLogButton = New System.Windows.Forms.Button()
        Me.ShowLogToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'OpenFileButton
        '
        Me.OpenFileButton.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.OpenFileButton.Location = New System.Drawing.Point(12, 12)
        Me.OpenFileButton.Name = "OpenFileButton"
        Me.OpenFileButton.Size = New System.Drawing.Size(450, 23)
        Me.OpenFileButton.TabIndex = 10
        Me.OpenFileButton.Text = "Open Excel Data "
        Me.OpenFileButton.UseVisualStyleBackColor = True
        '
        'MainOpenFileDialog
        '
        Me.MainOpenFileDialog.FileName = "*.xls*"
        Me.MainOpenFileDialog.Filter = "ElnoTra Files|*.xls*"
        Me.MainOpenFileDialog.Title = "Please Select a ElnoTra Excel file."
        '
        'IncrementalProgressBar
        '
        Me.IncrementalProgressBar.Location = New System.Drawing.Point(12, 62)
        Me.IncrementalProgressBar.Name = "IncrementalProgressBar"
        Me.IncrementalProgressBar.Size = New System.Drawing.Size(450, 15)
        Me.IncrementalProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.IncrementalProgressBar.TabIndex = 11
        '
        'AddLicenseButton
        '
        Me.AddLicenseButton.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.AddLicenseButton.Location = New System.Drawing.Point(12, 83)
        Me.AddLicenseButton.Name = "AddLicenseButton"
        Me.AddLicenseButton.Size = New System.Drawing.Size(125, 23)
        Me.AddLicenseButton.TabIndex = 12
        Me.AddLicenseButton.Text = "Add License"
        Me.AddLicenseButton.UseVisualStyleBackColor = True
        '
        'OverallProgressBar
        '
        Me.OverallProgressBar.Location = New System.Drawing.Point(12, 41)
        Me.OverallProgressBar.Name = "OverallProgressBar"
        Me.OverallProgressBar.Size = New System.Drawing.Size(450, 15)
        Me.OverallProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.OverallProgressBar.TabIndex = 13
        '
        'ShowLogButton
        '
        Me.ShowLogButton.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ShowLogButton.Image = My.Resources.Resources.page_white_text
        Me.ShowLogButton.Location = New System.Drawing.Point(437, 83)
        Me.ShowLogButton.Name = "ShowLogButton"
        Me.ShowLogButton.Size = New System.Drawing.Size(25, 23)
        Me.ShowLogButton.TabIndex = 14
        Me.ShowLogToolTip.SetToolTip(Me.ShowLogButton, "Show Log")
        Me.ShowLogButton.UseVisualStyleBackColor = True
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(474, 118)
        Me.Controls.Add(Me.ShowLogButton)
        Me.Controls.Add(Me.OverallProgressBar)
        Me.Controls.Add(Me.AddLicenseButton)
        Me.Controls.Add(Me.IncrementalProgressBar)
        Me.Controls.Add(Me.OpenFileButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MainForm"
        Me.Text = "Excelerator"
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' ShowLogButton is bound through a Handles clause, while the open-file and add-license buttons
    ''' are attached with AddHandler in MainForm_Shown.
    ''' </summary>
    Friend WithEvents OpenFileButton As System.Windows.Forms.Button
    Friend WithEvents MainOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents IncrementalProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents AddLicenseButton As System.Windows.Forms.Button
    Friend WithEvents OverallProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents ShowLogButton As System.Windows.Forms.Button
    Friend WithEvents ShowLogToolTip As System.Windows.Forms.ToolTip

#Region " Constants "

    ''' <summary>
    ''' Each constant holds a lowercase configuration item name, and some names differ from their
    ''' text; for example, CI_REPLACEFORMULAS is "values only" and every CI_ARCHIVE key reads
    ''' "snapshot", so search by the text as well as the name.
    ''' </summary>
    Private Const CI_ACTIVE As String = "active"
    Private Const CI_SHEETNAME As String = "sheet name"
    Private Const CI_IDO As String = "ido"
    Private Const CI_ACTIONDROPDOWN As String = "action dropdown"

    Private Const CI_SYTELINEWEBSERVICEURL As String = "service url"
    Private Const CI_CONFIG As String = "config"
    Private Const CI_USER As String = "user"
    Private Const CI_PASSWORD As String = "password"

    Private Const CI_RECORDCAP As String = "recordcap"
    Private Const CI_STARTROW As String = "startrow"
    Private Const CI_ENDROW As String = "endrow"
    Private Const CI_FILTER As String = "filter"
    Private Const CI_SECONDARYTABLEPROPS As String = "secondary table props"
    Private Const CI_DERIVEDPROPS As String = "derived props"
    Private Const CI_KEYPROPS As String = "key props"
    Private Const CI_NOVALIDATE As String = "novalidate"
    Private Const CI_APPEND As String = "append"
    Private Const CI_ARCHIVESHEET As String = "archive sheet"
    Private Const CI_CALCULATEFORMULAS As String = "calculate formulas"
    Private Const CI_REPLACEFORMULAS As String = "values only"
    Private Const CI_HIDESHEET As String = "hide sheet"

    Private Const CI_ARCHIVELOCALDIRECTORY As String = "snapshot local directory"
    Private Const CI_ARCHIVESHAREPOINTDIRECTORY As String = "snapshot sharepoint directory"
    Private Const CI_ARCHIVESHAREPOINTUSERNAME As String = "snapshot sharepoint username"
    Private Const CI_ARCHIVESHAREPOINTPASSWORD As String = "snapshot sharepoint password"
    Private Const CI_ARCHIVEEXCHANGEFOLDERNAME As String = "snapshot exchange folder"
    Private Const CI_ARCHIVEEXCHANGEUSERNAME As String = "snapshot exchange username"
    Private Const CI_ARCHIVEEXCHANGEOAUTHCLIENTID As String = "snapshot exchange clientid"
    Private Const CI_ARCHIVEEXCHANGEOAUTHTENANTID As String = "snapshot exchange tenantid"
    Private Const CI_ARCHIVEEXCHANGEOAUTHSECRET As String = "snapshot exchange secret"
    Private Const CI_ARCHIVEPDF As String = "snapshot pdf"

    Private Const CI_NULLPROPS As String = "null props"
    Private Const CI_EXCLUDEPROPS As String = "exclude props"
    Private Const CI_SELECTSTRING As String = "select as string"

#End Region

#Region " Members & Properties "

    ''' <summary>
    ''' _Version is filled in New from the assembly version, and RunInBackground sets _IsCmd to True
    ''' before processing.
    ''' </summary>
    Dim _Version As String = ""
    Dim _KeyChanges As Integer = 0
    Dim _IsCmd As Boolean = False

    ''' <summary>
    ''' _log is created in New and the same instance is handed to every log window, while
    ''' _webService starts as Nothing.
    ''' </summary>
    Private WithEvents _webService As IDOClient = Nothing
    Private WithEvents _log As DebugLog = Nothing

#End Region

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        GemBox.Spreadsheet.SpreadsheetInfo.SetLicense("YOUR-GEMBOX-LICENSE-KEY")

        With My.Application.Info.Version
            _Version = .Major & "." & .Minor & "." & .Build & "." & .Revision
        End With
        ' The designer sets Marquee, which ignores Value; Blocks is needed for the bars to show
        ' actual progress.
        IncrementalProgressBar.Style = ProgressBarStyle.Blocks
        OverallProgressBar.Style = ProgressBarStyle.Blocks
        ' The log is created during construction, so the Show Log button has a log to pass even
        ' before any file has been processed.
        _log = New DebugLog
    End Sub

    ''' <summary>
    ''' The filename must not be Nothing, because Trim is called on it before the blank check.
    ''' </summary>
    Public Sub RunInBackground(filename As String)
        ' A blank or whitespace-only filename does nothing and leaves _IsCmd False.
        If filename.Trim <> "" Then
            ' Set before processing starts, so ProcessFile sees an unattended run.
            _IsCmd = True
            ' The untrimmed name is passed on, so leading or trailing spaces reach ProcessFile
            ' unchanged.
            ProcessFile(filename)
        End If
    End Sub

    ''' <summary>
    ''' The key must not be Nothing, and a non-blank key is saved untrimmed, with its surrounding
    ''' spaces.
    ''' </summary>
    Public Sub SetLicenseKey(licenseKey As String)
        ' A blank key is not saved, so any stored key is kept.
        If licenseKey.Trim <> "" Then
            RegistryHelper.SaveLicenseKey(licenseKey)
        End If
    End Sub

    ''' <summary>
    ''' Both bars are given a 0 to 100 range with a step of 1 each time the form is first shown,
    ''' overriding the Marquee style from the designer.
    ''' </summary>
    Private Sub MainForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        IncrementalProgressBar.Style = ProgressBarStyle.Blocks
        ' Value is reset to 0 before the range is set, so it stays within 0 to 100.
        IncrementalProgressBar.Value = 0
        IncrementalProgressBar.Step = 1
        IncrementalProgressBar.Maximum = 100
        IncrementalProgressBar.Minimum = 0
        IncrementalProgressBar.Refresh()

        OverallProgressBar.Style = ProgressBarStyle.Blocks
        OverallProgressBar.Value = 0
        OverallProgressBar.Step = 1
        OverallProgressBar.Maximum = 100
        OverallProgressBar.Minimum = 0
        OverallProgressBar.Refresh()

        ' The file dialog opens in the folder that RegistryHelper reports as the last one used.
        MainOpenFileDialog.InitialDirectory = RegistryHelper.GetLastFolder

        ' The key is read before validation, so a failed validation still leaves the key unused,
        ' and the title is set without a licence.
        Dim licenseKey As String = RegistryHelper.GetLicenseKey
        Try
            Licensing.Validate()
            ' The title shows a licence only when validation passes and a non-blank key is stored.
            SetTitle(licenseKey.Trim <> "")
        Catch ex As Exception
            SetTitle(False)
            ShowMsgBox(ex.Message)
        End Try

        ' Clicks are wired here rather than with Handles, so the two buttons do nothing until the
        ' form has been shown. Shown fires only the first time, so each handler is attached once.
        AddHandler OpenFileButton.Click, AddressOf OpenFileButton_Click
        AddHandler AddLicenseButton.Click, AddressOf AddLicenseButton_Click

    End Sub

    ''' <summary>
    ''' Because this handler uses Handles, Show Log works as soon as the form exists, unlike the
    ''' other two buttons.
    ''' </summary>
    Private Sub ShowLogButton_Click(sender As Object, e As EventArgs) Handles ShowLogButton.Click
        ' Each click opens another modeless window, and every window shares the same log.
        Dim frm As New ViewDebugLog(_log)
        ' Show is used rather than ShowDialog, so the main form stays usable while a log window is
        ' open.
        frm.Show()
    End Sub
End Class

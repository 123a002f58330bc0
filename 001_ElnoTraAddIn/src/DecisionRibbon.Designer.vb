Partial Class DecisionRibbon
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'This call is required by the Component Designer.
        InitializeComponent()
    End Sub

    'Component overrides dispose to clean up the component list.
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

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DecisionTab = Me.Factory.CreateRibbonTab()
        Me.AddInGroup = Me.Factory.CreateRibbonGroup()
        Me.AboutButton = Me.Factory.CreateRibbonButton()
        Me.ExceleratorGroup = Me.Factory.CreateRibbonGroup()
        Me.ElnoTraDocsButton = Me.Factory.CreateRibbonButton()
        Me.CreateConfigInfoButton = Me.Factory.CreateRibbonButton()
        Me.AvailableFormsFieldsButton = Me.Factory.CreateRibbonButton()
        Me.IDOQueryButton = Me.Factory.CreateRibbonButton()
        Me.ScheduleExceleratorButton = Me.Factory.CreateRibbonButton()
        Me.ExcelToolsGroup = Me.Factory.CreateRibbonGroup()
        Me.CurrencyRatesButton = Me.Factory.CreateRibbonButton()
        Me.CalculateAduButton = Me.Factory.CreateRibbonButton()
        Me.InventoryImporterGroup = Me.Factory.CreateRibbonGroup()
        Me.ImporterDocsButton = Me.Factory.CreateRibbonButton()
        Me.RunImporterButton = Me.Factory.CreateRibbonButton()
        Me.SyteLeanGroup = Me.Factory.CreateRibbonGroup()
        Me.SimulatorDocsButton = Me.Factory.CreateRibbonButton()
        Me.RunSimulationButton = Me.Factory.CreateRibbonButton()
        Me.Decision365 = Me.Factory.CreateRibbonGroup()
        Me.OutlookViewCopyButton = Me.Factory.CreateRibbonButton()
        Me.DecisionTab.SuspendLayout()
        Me.AddInGroup.SuspendLayout()
        Me.ExceleratorGroup.SuspendLayout()
        Me.ExcelToolsGroup.SuspendLayout()
        Me.InventoryImporterGroup.SuspendLayout()
        Me.SyteLeanGroup.SuspendLayout()
        Me.Decision365.SuspendLayout()
        Me.SuspendLayout()
        '
        'DecisionTab
        '
        Me.DecisionTab.Groups.Add(Me.AddInGroup)
        Me.DecisionTab.Groups.Add(Me.ExceleratorGroup)
        Me.DecisionTab.Groups.Add(Me.ExcelToolsGroup)
        Me.DecisionTab.Groups.Add(Me.InventoryImporterGroup)
        Me.DecisionTab.Groups.Add(Me.SyteLeanGroup)
        Me.DecisionTab.Groups.Add(Me.Decision365)
        Me.DecisionTab.Label = "ElnoTra"
        Me.DecisionTab.Name = "DecisionTab"
        '
        'AddInGroup
        '
        Me.AddInGroup.Items.Add(Me.AboutButton)
        Me.AddInGroup.Label = "Add-In"
        Me.AddInGroup.Name = "AddInGroup"
        '
        'AboutButton
        '
        Me.AboutButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.AboutButton.Image = My.Resources.Resources.icons8_about_30
        Me.AboutButton.Label = "About"
        Me.AboutButton.Name = "AboutButton"
        Me.AboutButton.ScreenTip = "About"
        Me.AboutButton.ShowImage = True
        Me.AboutButton.SuperTip = "About this Add-In"
        '
        'ExceleratorGroup
        '
        Me.ExceleratorGroup.Items.Add(Me.ElnoTraDocsButton)
        Me.ExceleratorGroup.Items.Add(Me.CreateConfigInfoButton)
        Me.ExceleratorGroup.Items.Add(Me.AvailableFormsFieldsButton)
        Me.ExceleratorGroup.Items.Add(Me.IDOQueryButton)
        Me.ExceleratorGroup.Items.Add(Me.ScheduleExceleratorButton)
        Me.ExceleratorGroup.Label = "ElnoTra"
        Me.ExceleratorGroup.Name = "ExceleratorGroup"
        '
        'ElnoTraDocsButton
        '
        Me.ElnoTraDocsButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ElnoTraDocsButton.Image = My.Resources.Resources.icons8_info_30
        Me.ElnoTraDocsButton.Label = "Help Docs"
        Me.ElnoTraDocsButton.Name = "ElnoTraDocsButton"
        Me.ElnoTraDocsButton.ScreenTip = "Show Help Docs"
        Me.ElnoTraDocsButton.ShowImage = True
        '
        'CreateConfigInfoButton
        '
        Me.CreateConfigInfoButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.CreateConfigInfoButton.Image = My.Resources.Resources.icons8_create_30
        Me.CreateConfigInfoButton.Label = "Create ConfigInfo"
        Me.CreateConfigInfoButton.Name = "CreateConfigInfoButton"
        Me.CreateConfigInfoButton.ShowImage = True
        '
        'AvailableFormsFieldsButton
        '
        Me.AvailableFormsFieldsButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.AvailableFormsFieldsButton.Image = My.Resources.Resources.icons8_search_property_30
        Me.AvailableFormsFieldsButton.Label = "CSI Forms && Fields"
        Me.AvailableFormsFieldsButton.Name = "AvailableFormsFieldsButton"
        Me.AvailableFormsFieldsButton.ShowImage = True
        '
        'IDOQueryButton
        '
        Me.IDOQueryButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.IDOQueryButton.Image = My.Resources.Resources.icons8_binoculars_30
        Me.IDOQueryButton.Label = "Launch IDOQuery"
        Me.IDOQueryButton.Name = "IDOQueryButton"
        Me.IDOQueryButton.ScreenTip = "Run Excelerator Plugin"
        Me.IDOQueryButton.ShowImage = True
        '
        'ScheduleExceleratorButton
        '
        Me.ScheduleExceleratorButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ScheduleExceleratorButton.Image = My.Resources.Resources.icons8_alarm_clock_30
        Me.ScheduleExceleratorButton.Label = "Schedule Queries"
        Me.ScheduleExceleratorButton.Name = "ScheduleExceleratorButton"
        Me.ScheduleExceleratorButton.ScreenTip = "Schedule Query Execution"
        Me.ScheduleExceleratorButton.ShowImage = True
        Me.ScheduleExceleratorButton.SuperTip = "Schedule Excelerator queries to run at time-based intervals."
        '
        'ExcelToolsGroup
        '
        Me.ExcelToolsGroup.Items.Add(Me.CurrencyRatesButton)
        Me.ExcelToolsGroup.Items.Add(Me.CalculateAduButton)
        Me.ExcelToolsGroup.Label = "Excel Tools"
        Me.ExcelToolsGroup.Name = "ExcelToolsGroup"
        '
        'CurrencyRatesButton
        '
        Me.CurrencyRatesButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.CurrencyRatesButton.Image = My.Resources.Resources.icons8_currency_exchange_30
        Me.CurrencyRatesButton.Label = "Download Currency Rates"
        Me.CurrencyRatesButton.Name = "CurrencyRatesButton"
        Me.CurrencyRatesButton.ScreenTip = "Download Currency Rates"
        Me.CurrencyRatesButton.ShowImage = True
        Me.CurrencyRatesButton.SuperTip = "Download live currency rates which can then be uploaded to CSI"
        '
        'CalculateAduButton
        '
        Me.CalculateAduButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.CalculateAduButton.Image = My.Resources.Resources.icons8_calculator_30
        Me.CalculateAduButton.Label = "Calculate ADUs"
        Me.CalculateAduButton.Name = "CalculateAduButton"
        Me.CalculateAduButton.ScreenTip = "Calculate ADUs"
        Me.CalculateAduButton.ShowImage = True
        '
        'InventoryImporterGroup
        '
        Me.InventoryImporterGroup.Items.Add(Me.ImporterDocsButton)
        Me.InventoryImporterGroup.Items.Add(Me.RunImporterButton)
        Me.InventoryImporterGroup.Label = "Inventory Importer"
        Me.InventoryImporterGroup.Name = "InventoryImporterGroup"
        Me.InventoryImporterGroup.Visible = False
        '
        'ImporterDocsButton
        '
        Me.ImporterDocsButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ImporterDocsButton.Image = My.Resources.Resources.icons8_info_30
        Me.ImporterDocsButton.Label = "Help Docs"
        Me.ImporterDocsButton.Name = "ImporterDocsButton"
        Me.ImporterDocsButton.ScreenTip = "Show Help Docs"
        Me.ImporterDocsButton.ShowImage = True
        '
        'RunImporterButton
        '
        Me.RunImporterButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.RunImporterButton.Image = My.Resources.Resources.icons8_next_30
        Me.RunImporterButton.Label = "Run Importer"
        Me.RunImporterButton.Name = "RunImporterButton"
        Me.RunImporterButton.ScreenTip = "Run Excelerator Plugin"
        Me.RunImporterButton.ShowImage = True
        '
        'SyteLeanGroup
        '
        Me.SyteLeanGroup.Items.Add(Me.SimulatorDocsButton)
        Me.SyteLeanGroup.Items.Add(Me.RunSimulationButton)
        Me.SyteLeanGroup.Label = "SyteLEAN Simulator"
        Me.SyteLeanGroup.Name = "SyteLeanGroup"
        '
        'SimulatorDocsButton
        '
        Me.SimulatorDocsButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.SimulatorDocsButton.Image = My.Resources.Resources.icons8_info_30
        Me.SimulatorDocsButton.Label = "Help Docs"
        Me.SimulatorDocsButton.Name = "SimulatorDocsButton"
        Me.SimulatorDocsButton.ScreenTip = "Show Help Docs"
        Me.SimulatorDocsButton.ShowImage = True
        '
        'RunSimulationButton
        '
        Me.RunSimulationButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.RunSimulationButton.Image = My.Resources.Resources.icons8_next_30
        Me.RunSimulationButton.Label = "Run Simulation"
        Me.RunSimulationButton.Name = "RunSimulationButton"
        Me.RunSimulationButton.ScreenTip = "Run Excelerator Plugin"
        Me.RunSimulationButton.ShowImage = True
        '
        'Decision365
        '
        Me.Decision365.Items.Add(Me.OutlookViewCopyButton)
        Me.Decision365.Label = "Decision365"
        Me.Decision365.Name = "Decision365"
        '
        'OutlookViewCopyButton
        '
        Me.OutlookViewCopyButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.OutlookViewCopyButton.Image = My.Resources.Resources.icons8_copy_30
        Me.OutlookViewCopyButton.Label = "Copy Outlook Views"
        Me.OutlookViewCopyButton.Name = "OutlookViewCopyButton"
        Me.OutlookViewCopyButton.ScreenTip = "Run Outlook View Copy Plugin"
        Me.OutlookViewCopyButton.ShowImage = True
        '
        'DecisionRibbon
        '
        Me.Name = "DecisionRibbon"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Me.DecisionTab)
        Me.DecisionTab.ResumeLayout(False)
        Me.DecisionTab.PerformLayout()
        Me.AddInGroup.ResumeLayout(False)
        Me.AddInGroup.PerformLayout()
        Me.ExceleratorGroup.ResumeLayout(False)
        Me.ExceleratorGroup.PerformLayout()
        Me.ExcelToolsGroup.ResumeLayout(False)
        Me.ExcelToolsGroup.PerformLayout()
        Me.InventoryImporterGroup.ResumeLayout(False)
        Me.InventoryImporterGroup.PerformLayout()
        Me.SyteLeanGroup.ResumeLayout(False)
        Me.SyteLeanGroup.PerformLayout()
        Me.Decision365.ResumeLayout(False)
        Me.Decision365.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DecisionTab As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents ExceleratorGroup As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents AboutButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents CurrencyRatesButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents CalculateAduButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ScheduleExceleratorButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents LicensingButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents AvailableFormsFieldsButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents CreateConfigInfoButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents IDOQueryButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents InventoryImporterGroup As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents ImporterDocsButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents RunImporterButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents SyteLeanGroup As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents RunSimulationButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents SimulatorDocsButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Decision365 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents OutlookViewCopyButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ExcelToolsGroup As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents AddInGroup As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents ElnoTraDocsButton As Microsoft.Office.Tools.Ribbon.RibbonButton
End Class

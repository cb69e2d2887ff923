Partial Class formSystemDisplay
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DockPanelSkin1 As WeifenLuo.WinFormsUI.Docking.DockPanelSkin = New WeifenLuo.WinFormsUI.Docking.DockPanelSkin
        Dim AutoHideStripSkin1 As WeifenLuo.WinFormsUI.Docking.AutoHideStripSkin = New WeifenLuo.WinFormsUI.Docking.AutoHideStripSkin
        Dim DockPanelGradient1 As WeifenLuo.WinFormsUI.Docking.DockPanelGradient = New WeifenLuo.WinFormsUI.Docking.DockPanelGradient
        Dim TabGradient1 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient
        Dim DockPaneStripSkin1 As WeifenLuo.WinFormsUI.Docking.DockPaneStripSkin = New WeifenLuo.WinFormsUI.Docking.DockPaneStripSkin
        Dim DockPaneStripGradient1 As WeifenLuo.WinFormsUI.Docking.DockPaneStripGradient = New WeifenLuo.WinFormsUI.Docking.DockPaneStripGradient
        Dim TabGradient2 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient
        Dim DockPanelGradient2 As WeifenLuo.WinFormsUI.Docking.DockPanelGradient = New WeifenLuo.WinFormsUI.Docking.DockPanelGradient
        Dim TabGradient3 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient
        Dim DockPaneStripToolWindowGradient1 As WeifenLuo.WinFormsUI.Docking.DockPaneStripToolWindowGradient = New WeifenLuo.WinFormsUI.Docking.DockPaneStripToolWindowGradient
        Dim TabGradient4 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient
        Dim TabGradient5 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient
        Dim DockPanelGradient3 As WeifenLuo.WinFormsUI.Docking.DockPanelGradient = New WeifenLuo.WinFormsUI.Docking.DockPanelGradient
        Dim TabGradient6 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient
        Dim TabGradient7 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formSystemDisplay))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NewComplexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenRecoveryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RecentFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.VariationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TablesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoadCasesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ParametersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ModelPropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SolverParamsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RunToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowSensorGraphsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateFlowBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateEndPointToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateResistanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateCapacitanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateMidPointToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateFlowPortToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateThermalPortToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateComplexFromEFlowBarsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateComplexFromElectroFloModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateDefaultPartsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DownloadPartsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ThermodynamicPartsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EndpointThermoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateTurbineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateCompressorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreatePumpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreatePipeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateCondenserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateEvaporatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateBoilerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateValveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateHeatExchangerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReloadPartsTreeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteSelectedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BackgroundImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ResetZoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PreferencesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TreeviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreatePartTypeFromSelectedPartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LeaveAsIsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UserPropsToSolverPropsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NonZeroUpropsToSpropsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WizardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ModelWizardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SensorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ModifySensorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SensorFunctionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SetSensorForSelectedPartsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PlotSensorResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AlignSelectedPartsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AlignLeftsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AlignTopsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ModifySelectedPartsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ModelListViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddTaskToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ModelPartInputsViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MaterialsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FluidsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MaterialsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ResetZoomToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ZoomInToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ZoomOutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FitCanvasToScreenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FitCanvasToModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowLibraryComponentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowFullModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClosePropertyTabsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowStartPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowTasksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowSpectrumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowHideRibbonToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RequestFeatureOnlineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CheckForUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HowDoIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RibbonToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.BottomToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.TopToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.RightToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.LeftToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.ContentPanel = New System.Windows.Forms.ToolStripContentPanel
        Me.DockPanel1 = New WeifenLuo.WinFormsUI.Docking.DockPanel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.picIcon = New System.Windows.Forms.PictureBox
        Me.OpenFileDialogModel = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialogModel = New System.Windows.Forms.SaveFileDialog
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.OpenFileDialogPart = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialogPart = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialogImage = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialogImage = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialogResult = New System.Windows.Forms.OpenFileDialog
        Me.CtlRibbon1 = New ELBEVEL.ctlRibbon
        Me.MenuStrip1.SuspendLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = "XML files|*.xml|All files|*.*"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.VariationToolStripMenuItem, Me.ParametersToolStripMenuItem, Me.RunToolStripMenuItem, Me.ResultsToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.MaterialsToolStripMenuItem, Me.ViewToolStripMenuItem, Me.HelpToolStripMenuItem, Me.RibbonToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1276, 24)
        Me.MenuStrip1.TabIndex = 10
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.MenuStrip1.Visible = Me.CtlRibbon1.AdFloTestRibbon1 Is Nothing 'shown where the ribbon cannot be hosted
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.NewComplexToolStripMenuItem, Me.OpenToolStripMenuItem, Me.CloseToolStripMenuItem, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.SaveImageToolStripMenuItem, Me.PrintToolStripMenuItem, Me.ExitToolStripMenuItem, Me.SaveSetupToolStripMenuItem, Me.OpenRecoveryToolStripMenuItem, Me.RecentFilesToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.NewToolStripMenuItem.Text = "New Model"
        '
        'NewComplexToolStripMenuItem
        '
        Me.NewComplexToolStripMenuItem.Name = "NewComplexToolStripMenuItem"
        Me.NewComplexToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.NewComplexToolStripMenuItem.Text = "New Complex Part"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.CloseToolStripMenuItem.Text = "Close"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save As..."
        '
        'SaveImageToolStripMenuItem
        '
        Me.SaveImageToolStripMenuItem.Name = "SaveImageToolStripMenuItem"
        Me.SaveImageToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.SaveImageToolStripMenuItem.Text = "Save Image"
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.PrintToolStripMenuItem.Text = "Print"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'SaveSetupToolStripMenuItem
        '
        Me.SaveSetupToolStripMenuItem.Name = "SaveSetupToolStripMenuItem"
        Me.SaveSetupToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.SaveSetupToolStripMenuItem.Text = "Save Setup"
        Me.SaveSetupToolStripMenuItem.Visible = False
        '
        'OpenRecoveryToolStripMenuItem
        '
        Me.OpenRecoveryToolStripMenuItem.Name = "OpenRecoveryToolStripMenuItem"
        Me.OpenRecoveryToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.OpenRecoveryToolStripMenuItem.Text = "Open Recovery"
        '
        'RecentFilesToolStripMenuItem
        '
        Me.RecentFilesToolStripMenuItem.Name = "RecentFilesToolStripMenuItem"
        Me.RecentFilesToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.RecentFilesToolStripMenuItem.Text = "Recent Files"
        '
        'VariationToolStripMenuItem
        '
        Me.VariationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TablesToolStripMenuItem, Me.LoadCasesToolStripMenuItem})
        Me.VariationToolStripMenuItem.Name = "VariationToolStripMenuItem"
        Me.VariationToolStripMenuItem.Size = New System.Drawing.Size(66, 20)
        Me.VariationToolStripMenuItem.Text = "Variation"
        '
        'TablesToolStripMenuItem
        '
        Me.TablesToolStripMenuItem.Name = "TablesToolStripMenuItem"
        Me.TablesToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.TablesToolStripMenuItem.Text = "Tables"
        '
        'LoadCasesToolStripMenuItem
        '
        Me.LoadCasesToolStripMenuItem.Name = "LoadCasesToolStripMenuItem"
        Me.LoadCasesToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.LoadCasesToolStripMenuItem.Text = "Functions / Constants"
        '
        'ParametersToolStripMenuItem
        '
        Me.ParametersToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ModelPropertiesToolStripMenuItem, Me.SolverParamsToolStripMenuItem, Me.ModelToolStripMenuItem})
        Me.ParametersToolStripMenuItem.Name = "ParametersToolStripMenuItem"
        Me.ParametersToolStripMenuItem.Size = New System.Drawing.Size(78, 20)
        Me.ParametersToolStripMenuItem.Text = "Parameters"
        '
        'ModelPropertiesToolStripMenuItem
        '
        Me.ModelPropertiesToolStripMenuItem.Name = "ModelPropertiesToolStripMenuItem"
        Me.ModelPropertiesToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.ModelPropertiesToolStripMenuItem.Text = "Model Parameters"
        '
        'SolverParamsToolStripMenuItem
        '
        Me.SolverParamsToolStripMenuItem.Name = "SolverParamsToolStripMenuItem"
        Me.SolverParamsToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.SolverParamsToolStripMenuItem.Text = "Solver Parameters"
        '
        'ModelToolStripMenuItem
        '
        Me.ModelToolStripMenuItem.Name = "ModelToolStripMenuItem"
        Me.ModelToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.ModelToolStripMenuItem.Text = "Advanced Parameters"
        '
        'RunToolStripMenuItem
        '
        Me.RunToolStripMenuItem.Name = "RunToolStripMenuItem"
        Me.RunToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.RunToolStripMenuItem.Text = "Run"
        '
        'ResultsToolStripMenuItem
        '
        Me.ResultsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowResultsToolStripMenuItem, Me.ShowSensorGraphsToolStripMenuItem, Me.CreateReportToolStripMenuItem})
        Me.ResultsToolStripMenuItem.Name = "ResultsToolStripMenuItem"
        Me.ResultsToolStripMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.ResultsToolStripMenuItem.Text = "Results"
        '
        'ShowResultsToolStripMenuItem
        '
        Me.ShowResultsToolStripMenuItem.Name = "ShowResultsToolStripMenuItem"
        Me.ShowResultsToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.ShowResultsToolStripMenuItem.Text = "Show Results"
        '
        'ShowSensorGraphsToolStripMenuItem
        '
        Me.ShowSensorGraphsToolStripMenuItem.Name = "ShowSensorGraphsToolStripMenuItem"
        Me.ShowSensorGraphsToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.ShowSensorGraphsToolStripMenuItem.Text = "Show Sensor Graphs"
        '
        'CreateReportToolStripMenuItem
        '
        Me.CreateReportToolStripMenuItem.Name = "CreateReportToolStripMenuItem"
        Me.CreateReportToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.CreateReportToolStripMenuItem.Text = "Create Report"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetupToolStripMenuItem, Me.ReloadPartsTreeToolStripMenuItem, Me.DeleteSelectedToolStripMenuItem, Me.BackgroundImageToolStripMenuItem, Me.ResetZoomToolStripMenuItem, Me.PreferencesToolStripMenuItem, Me.TreeviewToolStripMenuItem, Me.SearchToolStripMenuItem, Me.CreatePartTypeFromSelectedPartToolStripMenuItem, Me.WizardToolStripMenuItem, Me.ModelWizardToolStripMenuItem, Me.SensorsToolStripMenuItem, Me.AlignSelectedPartsToolStripMenuItem, Me.ModifySelectedPartsToolStripMenuItem, Me.ModelListViewToolStripMenuItem, Me.AddTaskToolStripMenuItem, Me.ModelPartInputsViewToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'SetupToolStripMenuItem
        '
        Me.SetupToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreateFlowBarToolStripMenuItem, Me.CreateEndPointToolStripMenuItem, Me.CreateResistanceToolStripMenuItem, Me.CreateCapacitanceToolStripMenuItem, Me.CreateMidPointToolStripMenuItem, Me.CreateFlowPortToolStripMenuItem, Me.CreateThermalPortToolStripMenuItem, Me.CreateComplexFromEFlowBarsToolStripMenuItem, Me.CreateComplexFromElectroFloModelToolStripMenuItem, Me.CreateDefaultPartsToolStripMenuItem, Me.DownloadPartsToolStripMenuItem, Me.ThermodynamicPartsToolStripMenuItem})
        Me.SetupToolStripMenuItem.Name = "SetupToolStripMenuItem"
        Me.SetupToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.SetupToolStripMenuItem.Text = "Setup"
        '
        'CreateFlowBarToolStripMenuItem
        '
        Me.CreateFlowBarToolStripMenuItem.Name = "CreateFlowBarToolStripMenuItem"
        Me.CreateFlowBarToolStripMenuItem.Size = New System.Drawing.Size(281, 22)
        Me.CreateFlowBarToolStripMenuItem.Text = "Create FlowBar"
        '
        'CreateEndPointToolStripMenuItem
        '
        Me.CreateEndPointToolStripMenuItem.Name = "CreateEndPointToolStripMenuItem"
        Me.CreateEndPointToolStripMenuItem.Size = New System.Drawing.Size(281, 22)
        Me.CreateEndPointToolStripMenuItem.Text = "Create EndPoint (Inlet/Outlet)"
        '
        'CreateResistanceToolStripMenuItem
        '
        Me.CreateResistanceToolStripMenuItem.Name = "CreateResistanceToolStripMenuItem"
        Me.CreateResistanceToolStripMenuItem.Size = New System.Drawing.Size(281, 22)
        Me.CreateResistanceToolStripMenuItem.Text = "Create Resistance"
        '
        'CreateCapacitanceToolStripMenuItem
        '
        Me.CreateCapacitanceToolStripMenuItem.Name = "CreateCapacitanceToolStripMenuItem"
        Me.CreateCapacitanceToolStripMenuItem.Size = New System.Drawing.Size(281, 22)
        Me.CreateCapacitanceToolStripMenuItem.Text = "Create Capacitance"
        '
        'CreateMidPointToolStripMenuItem
        '
        Me.CreateMidPointToolStripMenuItem.Name = "CreateMidPointToolStripMenuItem"
        Me.CreateMidPointToolStripMenuItem.Size = New System.Drawing.Size(281, 22)
        Me.CreateMidPointToolStripMenuItem.Text = "Create MidPoint"
        '
        'CreateFlowPortToolStripMenuItem
        '
        Me.CreateFlowPortToolStripMenuItem.Name = "CreateFlowPortToolStripMenuItem"
        Me.CreateFlowPortToolStripMenuItem.Size = New System.Drawing.Size(281, 22)
        Me.CreateFlowPortToolStripMenuItem.Text = "Create FlowPort"
        '
        'CreateThermalPortToolStripMenuItem
        '
        Me.CreateThermalPortToolStripMenuItem.Name = "CreateThermalPortToolStripMenuItem"
        Me.CreateThermalPortToolStripMenuItem.Size = New System.Drawing.Size(281, 22)
        Me.CreateThermalPortToolStripMenuItem.Text = "Create ThermalPort"
        '
        'CreateComplexFromEFlowBarsToolStripMenuItem
        '
        Me.CreateComplexFromEFlowBarsToolStripMenuItem.Name = "CreateComplexFromEFlowBarsToolStripMenuItem"
        Me.CreateComplexFromEFlowBarsToolStripMenuItem.Size = New System.Drawing.Size(281, 22)
        Me.CreateComplexFromEFlowBarsToolStripMenuItem.Text = "Create Complex From EFlowBars"
        '
        'CreateComplexFromElectroFloModelToolStripMenuItem
        '
        Me.CreateComplexFromElectroFloModelToolStripMenuItem.Name = "CreateComplexFromElectroFloModelToolStripMenuItem"
        Me.CreateComplexFromElectroFloModelToolStripMenuItem.Size = New System.Drawing.Size(281, 22)
        Me.CreateComplexFromElectroFloModelToolStripMenuItem.Text = "Create Complex From ElectroFlo Model"
        '
        'CreateDefaultPartsToolStripMenuItem
        '
        Me.CreateDefaultPartsToolStripMenuItem.Name = "CreateDefaultPartsToolStripMenuItem"
        Me.CreateDefaultPartsToolStripMenuItem.Size = New System.Drawing.Size(281, 22)
        Me.CreateDefaultPartsToolStripMenuItem.Text = "Create Default Parts"
        '
        'DownloadPartsToolStripMenuItem
        '
        Me.DownloadPartsToolStripMenuItem.Name = "DownloadPartsToolStripMenuItem"
        Me.DownloadPartsToolStripMenuItem.Size = New System.Drawing.Size(281, 22)
        Me.DownloadPartsToolStripMenuItem.Text = "Download Parts"
        '
        'ThermodynamicPartsToolStripMenuItem
        '
        Me.ThermodynamicPartsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EndpointThermoToolStripMenuItem, Me.CreateTurbineToolStripMenuItem, Me.CreateCompressorToolStripMenuItem, Me.CreatePumpToolStripMenuItem, Me.CreatePipeToolStripMenuItem, Me.CreateCondenserToolStripMenuItem, Me.CreateEvaporatorToolStripMenuItem, Me.CreateBoilerToolStripMenuItem, Me.CreateValveToolStripMenuItem, Me.CreateHeatExchangerToolStripMenuItem})
        Me.ThermodynamicPartsToolStripMenuItem.Name = "ThermodynamicPartsToolStripMenuItem"
        Me.ThermodynamicPartsToolStripMenuItem.Size = New System.Drawing.Size(281, 22)
        Me.ThermodynamicPartsToolStripMenuItem.Text = "Thermodynamic Parts"
        '
        'EndpointThermoToolStripMenuItem
        '
        Me.EndpointThermoToolStripMenuItem.Name = "EndpointThermoToolStripMenuItem"
        Me.EndpointThermoToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.EndpointThermoToolStripMenuItem.Text = "Create Endpoint (Thermo)"
        '
        'CreateTurbineToolStripMenuItem
        '
        Me.CreateTurbineToolStripMenuItem.Name = "CreateTurbineToolStripMenuItem"
        Me.CreateTurbineToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.CreateTurbineToolStripMenuItem.Text = "Create Turbine"
        '
        'CreateCompressorToolStripMenuItem
        '
        Me.CreateCompressorToolStripMenuItem.Name = "CreateCompressorToolStripMenuItem"
        Me.CreateCompressorToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.CreateCompressorToolStripMenuItem.Text = "Create Compressor"
        '
        'CreatePumpToolStripMenuItem
        '
        Me.CreatePumpToolStripMenuItem.Name = "CreatePumpToolStripMenuItem"
        Me.CreatePumpToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.CreatePumpToolStripMenuItem.Text = "Create Pump"
        '
        'CreatePipeToolStripMenuItem
        '
        Me.CreatePipeToolStripMenuItem.Name = "CreatePipeToolStripMenuItem"
        Me.CreatePipeToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.CreatePipeToolStripMenuItem.Text = "Create Pipe"
        '
        'CreateCondenserToolStripMenuItem
        '
        Me.CreateCondenserToolStripMenuItem.Name = "CreateCondenserToolStripMenuItem"
        Me.CreateCondenserToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.CreateCondenserToolStripMenuItem.Text = "Create Condenser"
        '
        'CreateEvaporatorToolStripMenuItem
        '
        Me.CreateEvaporatorToolStripMenuItem.Name = "CreateEvaporatorToolStripMenuItem"
        Me.CreateEvaporatorToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.CreateEvaporatorToolStripMenuItem.Text = "Create Evaporator"
        '
        'CreateBoilerToolStripMenuItem
        '
        Me.CreateBoilerToolStripMenuItem.Name = "CreateBoilerToolStripMenuItem"
        Me.CreateBoilerToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.CreateBoilerToolStripMenuItem.Text = "Create Boiler"
        '
        'CreateValveToolStripMenuItem
        '
        Me.CreateValveToolStripMenuItem.Name = "CreateValveToolStripMenuItem"
        Me.CreateValveToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.CreateValveToolStripMenuItem.Text = "Create Valve"
        '
        'CreateHeatExchangerToolStripMenuItem
        '
        Me.CreateHeatExchangerToolStripMenuItem.Name = "CreateHeatExchangerToolStripMenuItem"
        Me.CreateHeatExchangerToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.CreateHeatExchangerToolStripMenuItem.Text = "Create Heat Exchanger"
        '
        'ReloadPartsTreeToolStripMenuItem
        '
        Me.ReloadPartsTreeToolStripMenuItem.Name = "ReloadPartsTreeToolStripMenuItem"
        Me.ReloadPartsTreeToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.ReloadPartsTreeToolStripMenuItem.Text = "Reload Parts Tree"
        '
        'DeleteSelectedToolStripMenuItem
        '
        Me.DeleteSelectedToolStripMenuItem.Name = "DeleteSelectedToolStripMenuItem"
        Me.DeleteSelectedToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.DeleteSelectedToolStripMenuItem.Text = "Delete Selected"
        '
        'BackgroundImageToolStripMenuItem
        '
        Me.BackgroundImageToolStripMenuItem.Name = "BackgroundImageToolStripMenuItem"
        Me.BackgroundImageToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.BackgroundImageToolStripMenuItem.Text = "Background Image"
        '
        'ResetZoomToolStripMenuItem
        '
        Me.ResetZoomToolStripMenuItem.Name = "ResetZoomToolStripMenuItem"
        Me.ResetZoomToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.ResetZoomToolStripMenuItem.Text = "Reset Zoom"
        '
        'PreferencesToolStripMenuItem
        '
        Me.PreferencesToolStripMenuItem.Name = "PreferencesToolStripMenuItem"
        Me.PreferencesToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.PreferencesToolStripMenuItem.Text = "Preferences"
        '
        'TreeviewToolStripMenuItem
        '
        Me.TreeviewToolStripMenuItem.Name = "TreeviewToolStripMenuItem"
        Me.TreeviewToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.TreeviewToolStripMenuItem.Text = "Treeview"
        '
        'SearchToolStripMenuItem
        '
        Me.SearchToolStripMenuItem.Name = "SearchToolStripMenuItem"
        Me.SearchToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.SearchToolStripMenuItem.Text = "Search"
        '
        'CreatePartTypeFromSelectedPartToolStripMenuItem
        '
        Me.CreatePartTypeFromSelectedPartToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LeaveAsIsToolStripMenuItem, Me.UserPropsToSolverPropsToolStripMenuItem, Me.NonZeroUpropsToSpropsToolStripMenuItem})
        Me.CreatePartTypeFromSelectedPartToolStripMenuItem.Name = "CreatePartTypeFromSelectedPartToolStripMenuItem"
        Me.CreatePartTypeFromSelectedPartToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.CreatePartTypeFromSelectedPartToolStripMenuItem.Text = "Create Part Type from Selected Part"
        '
        'LeaveAsIsToolStripMenuItem
        '
        Me.LeaveAsIsToolStripMenuItem.Name = "LeaveAsIsToolStripMenuItem"
        Me.LeaveAsIsToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.LeaveAsIsToolStripMenuItem.Text = "Leave As Is"
        '
        'UserPropsToSolverPropsToolStripMenuItem
        '
        Me.UserPropsToSolverPropsToolStripMenuItem.Name = "UserPropsToSolverPropsToolStripMenuItem"
        Me.UserPropsToSolverPropsToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.UserPropsToSolverPropsToolStripMenuItem.Text = "User Props to Solver Props"
        '
        'NonZeroUpropsToSpropsToolStripMenuItem
        '
        Me.NonZeroUpropsToSpropsToolStripMenuItem.Name = "NonZeroUpropsToSpropsToolStripMenuItem"
        Me.NonZeroUpropsToSpropsToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.NonZeroUpropsToSpropsToolStripMenuItem.Text = "Zero-Value Uprops to Sprops"
        '
        'WizardToolStripMenuItem
        '
        Me.WizardToolStripMenuItem.Name = "WizardToolStripMenuItem"
        Me.WizardToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.WizardToolStripMenuItem.Text = "Part Wizard"
        '
        'ModelWizardToolStripMenuItem
        '
        Me.ModelWizardToolStripMenuItem.Name = "ModelWizardToolStripMenuItem"
        Me.ModelWizardToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.ModelWizardToolStripMenuItem.Text = "Model Wizard"
        '
        'SensorsToolStripMenuItem
        '
        Me.SensorsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ModifySensorsToolStripMenuItem, Me.SensorFunctionsToolStripMenuItem, Me.SetSensorForSelectedPartsToolStripMenuItem, Me.PlotSensorResultsToolStripMenuItem})
        Me.SensorsToolStripMenuItem.Name = "SensorsToolStripMenuItem"
        Me.SensorsToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.SensorsToolStripMenuItem.Text = "Sensors"
        '
        'ModifySensorsToolStripMenuItem
        '
        Me.ModifySensorsToolStripMenuItem.Name = "ModifySensorsToolStripMenuItem"
        Me.ModifySensorsToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.ModifySensorsToolStripMenuItem.Text = "Sensor Points"
        '
        'SensorFunctionsToolStripMenuItem
        '
        Me.SensorFunctionsToolStripMenuItem.Name = "SensorFunctionsToolStripMenuItem"
        Me.SensorFunctionsToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.SensorFunctionsToolStripMenuItem.Text = "Sensor Functions"
        '
        'SetSensorForSelectedPartsToolStripMenuItem
        '
        Me.SetSensorForSelectedPartsToolStripMenuItem.Name = "SetSensorForSelectedPartsToolStripMenuItem"
        Me.SetSensorForSelectedPartsToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.SetSensorForSelectedPartsToolStripMenuItem.Text = "Set Sensor Pt For Selected Parts"
        '
        'PlotSensorResultsToolStripMenuItem
        '
        Me.PlotSensorResultsToolStripMenuItem.Name = "PlotSensorResultsToolStripMenuItem"
        Me.PlotSensorResultsToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.PlotSensorResultsToolStripMenuItem.Text = "Plot Sensor Results"
        '
        'AlignSelectedPartsToolStripMenuItem
        '
        Me.AlignSelectedPartsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlignLeftsToolStripMenuItem, Me.AlignTopsToolStripMenuItem})
        Me.AlignSelectedPartsToolStripMenuItem.Name = "AlignSelectedPartsToolStripMenuItem"
        Me.AlignSelectedPartsToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.AlignSelectedPartsToolStripMenuItem.Text = "Align Selected Parts"
        '
        'AlignLeftsToolStripMenuItem
        '
        Me.AlignLeftsToolStripMenuItem.Name = "AlignLeftsToolStripMenuItem"
        Me.AlignLeftsToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.AlignLeftsToolStripMenuItem.Text = "Align Lefts"
        '
        'AlignTopsToolStripMenuItem
        '
        Me.AlignTopsToolStripMenuItem.Name = "AlignTopsToolStripMenuItem"
        Me.AlignTopsToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.AlignTopsToolStripMenuItem.Text = "Align Tops"
        '
        'ModifySelectedPartsToolStripMenuItem
        '
        Me.ModifySelectedPartsToolStripMenuItem.Name = "ModifySelectedPartsToolStripMenuItem"
        Me.ModifySelectedPartsToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.ModifySelectedPartsToolStripMenuItem.Text = "Modify Selected Parts"
        '
        'ModelListViewToolStripMenuItem
        '
        Me.ModelListViewToolStripMenuItem.Name = "ModelListViewToolStripMenuItem"
        Me.ModelListViewToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.ModelListViewToolStripMenuItem.Text = "Model ListView"
        '
        'AddTaskToolStripMenuItem
        '
        Me.AddTaskToolStripMenuItem.Name = "AddTaskToolStripMenuItem"
        Me.AddTaskToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.AddTaskToolStripMenuItem.Text = "Add Task"
        '
        'ModelPartInputsViewToolStripMenuItem
        '
        Me.ModelPartInputsViewToolStripMenuItem.Name = "ModelPartInputsViewToolStripMenuItem"
        Me.ModelPartInputsViewToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.ModelPartInputsViewToolStripMenuItem.Text = "Model Part Inputs View"
        '
        'MaterialsToolStripMenuItem
        '
        Me.MaterialsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FluidsToolStripMenuItem, Me.MaterialsToolStripMenuItem1})
        Me.MaterialsToolStripMenuItem.Name = "MaterialsToolStripMenuItem"
        Me.MaterialsToolStripMenuItem.Size = New System.Drawing.Size(67, 20)
        Me.MaterialsToolStripMenuItem.Text = "Materials"
        '
        'FluidsToolStripMenuItem
        '
        Me.FluidsToolStripMenuItem.Name = "FluidsToolStripMenuItem"
        Me.FluidsToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.FluidsToolStripMenuItem.Text = "Fluids"
        '
        'MaterialsToolStripMenuItem1
        '
        Me.MaterialsToolStripMenuItem1.Name = "MaterialsToolStripMenuItem1"
        Me.MaterialsToolStripMenuItem1.Size = New System.Drawing.Size(122, 22)
        Me.MaterialsToolStripMenuItem1.Text = "Materials"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ResetZoomToolStripMenuItem1, Me.ZoomInToolStripMenuItem, Me.ZoomOutToolStripMenuItem, Me.FitCanvasToScreenToolStripMenuItem, Me.FitCanvasToModelToolStripMenuItem, Me.ShowLibraryComponentsToolStripMenuItem, Me.ShowFullModelToolStripMenuItem, Me.ClosePropertyTabsToolStripMenuItem, Me.ShowStartPageToolStripMenuItem, Me.ShowTasksToolStripMenuItem, Me.ShowSpectrumToolStripMenuItem, Me.ShowHideRibbonToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.ViewToolStripMenuItem.Text = "View"
        '
        'ResetZoomToolStripMenuItem1
        '
        Me.ResetZoomToolStripMenuItem1.Name = "ResetZoomToolStripMenuItem1"
        Me.ResetZoomToolStripMenuItem1.Size = New System.Drawing.Size(214, 22)
        Me.ResetZoomToolStripMenuItem1.Text = "Reset Zoom"
        '
        'ZoomInToolStripMenuItem
        '
        Me.ZoomInToolStripMenuItem.Name = "ZoomInToolStripMenuItem"
        Me.ZoomInToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.ZoomInToolStripMenuItem.Text = "Zoom In"
        '
        'ZoomOutToolStripMenuItem
        '
        Me.ZoomOutToolStripMenuItem.Name = "ZoomOutToolStripMenuItem"
        Me.ZoomOutToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.ZoomOutToolStripMenuItem.Text = "Zoom Out"
        '
        'FitCanvasToScreenToolStripMenuItem
        '
        Me.FitCanvasToScreenToolStripMenuItem.Name = "FitCanvasToScreenToolStripMenuItem"
        Me.FitCanvasToScreenToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.FitCanvasToScreenToolStripMenuItem.Text = "Fit Canvas to Screen"
        '
        'FitCanvasToModelToolStripMenuItem
        '
        Me.FitCanvasToModelToolStripMenuItem.Name = "FitCanvasToModelToolStripMenuItem"
        Me.FitCanvasToModelToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.FitCanvasToModelToolStripMenuItem.Text = "Fit Canvas to Model"
        '
        'ShowLibraryComponentsToolStripMenuItem
        '
        Me.ShowLibraryComponentsToolStripMenuItem.Name = "ShowLibraryComponentsToolStripMenuItem"
        Me.ShowLibraryComponentsToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.ShowLibraryComponentsToolStripMenuItem.Text = "Show Library Components"
        '
        'ShowFullModelToolStripMenuItem
        '
        Me.ShowFullModelToolStripMenuItem.Name = "ShowFullModelToolStripMenuItem"
        Me.ShowFullModelToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.ShowFullModelToolStripMenuItem.Text = "Show Full Model"
        '
        'ClosePropertyTabsToolStripMenuItem
        '
        Me.ClosePropertyTabsToolStripMenuItem.Name = "ClosePropertyTabsToolStripMenuItem"
        Me.ClosePropertyTabsToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.ClosePropertyTabsToolStripMenuItem.Text = "Close Extra Tabs"
        '
        'ShowStartPageToolStripMenuItem
        '
        Me.ShowStartPageToolStripMenuItem.Name = "ShowStartPageToolStripMenuItem"
        Me.ShowStartPageToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.ShowStartPageToolStripMenuItem.Text = "Show Start Page"
        '
        'ShowTasksToolStripMenuItem
        '
        Me.ShowTasksToolStripMenuItem.Name = "ShowTasksToolStripMenuItem"
        Me.ShowTasksToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.ShowTasksToolStripMenuItem.Text = "Show Tasks"
        '
        'ShowSpectrumToolStripMenuItem
        '
        Me.ShowSpectrumToolStripMenuItem.Name = "ShowSpectrumToolStripMenuItem"
        Me.ShowSpectrumToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.ShowSpectrumToolStripMenuItem.Text = "Show Spectrum"
        '
        'ShowHideRibbonToolStripMenuItem
        '
        Me.ShowHideRibbonToolStripMenuItem.Name = "ShowHideRibbonToolStripMenuItem"
        Me.ShowHideRibbonToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.ShowHideRibbonToolStripMenuItem.Text = "Show / Hide Ribbon"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RequestFeatureOnlineToolStripMenuItem, Me.CheckForUpdatesToolStripMenuItem, Me.HowDoIToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'RequestFeatureOnlineToolStripMenuItem
        '
        Me.RequestFeatureOnlineToolStripMenuItem.Name = "RequestFeatureOnlineToolStripMenuItem"
        Me.RequestFeatureOnlineToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.RequestFeatureOnlineToolStripMenuItem.Text = "Request Feature (Online)"
        '
        'CheckForUpdatesToolStripMenuItem
        '
        Me.CheckForUpdatesToolStripMenuItem.Name = "CheckForUpdatesToolStripMenuItem"
        Me.CheckForUpdatesToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.CheckForUpdatesToolStripMenuItem.Text = "Check for Updates"
        '
        'HowDoIToolStripMenuItem
        '
        Me.HowDoIToolStripMenuItem.Name = "HowDoIToolStripMenuItem"
        Me.HowDoIToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.HowDoIToolStripMenuItem.Text = "How Do I...?"
        '
        'RibbonToolStripMenuItem
        '
        Me.RibbonToolStripMenuItem.Name = "RibbonToolStripMenuItem"
        Me.RibbonToolStripMenuItem.Size = New System.Drawing.Size(57, 20)
        Me.RibbonToolStripMenuItem.Text = "Ribbon"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'BottomToolStripPanel
        '
        Me.BottomToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.BottomToolStripPanel.Name = "BottomToolStripPanel"
        Me.BottomToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.BottomToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.BottomToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'TopToolStripPanel
        '
        Me.TopToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopToolStripPanel.Name = "TopToolStripPanel"
        Me.TopToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.TopToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.TopToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'RightToolStripPanel
        '
        Me.RightToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.RightToolStripPanel.Name = "RightToolStripPanel"
        Me.RightToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.RightToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.RightToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'LeftToolStripPanel
        '
        Me.LeftToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.LeftToolStripPanel.Name = "LeftToolStripPanel"
        Me.LeftToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.LeftToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.LeftToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'ContentPanel
        '
        Me.ContentPanel.Size = New System.Drawing.Size(373, 234)
        '
        'DockPanel1
        '
        Me.DockPanel1.ActiveAutoHideContent = Nothing
        Me.DockPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DockPanel1.DockBackColor = System.Drawing.SystemColors.Control
        Me.DockPanel1.DocumentStyle = WeifenLuo.WinFormsUI.Docking.DocumentStyle.DockingWindow
        Me.DockPanel1.Location = New System.Drawing.Point(0, 26)
        Me.DockPanel1.Name = "DockPanel1"
        Me.DockPanel1.Size = New System.Drawing.Size(1276, 726)
        DockPanelGradient1.EndColor = System.Drawing.SystemColors.ControlLight
        DockPanelGradient1.StartColor = System.Drawing.SystemColors.ControlLight
        AutoHideStripSkin1.DockStripGradient = DockPanelGradient1
        TabGradient1.EndColor = System.Drawing.SystemColors.Control
        TabGradient1.StartColor = System.Drawing.SystemColors.Control
        TabGradient1.TextColor = System.Drawing.SystemColors.ControlDarkDark
        AutoHideStripSkin1.TabGradient = TabGradient1
        AutoHideStripSkin1.TextFont = New System.Drawing.Font("Segoe UI", 9.0!)
        DockPanelSkin1.AutoHideStripSkin = AutoHideStripSkin1
        TabGradient2.EndColor = System.Drawing.SystemColors.ControlLightLight
        TabGradient2.StartColor = System.Drawing.SystemColors.ControlLightLight
        TabGradient2.TextColor = System.Drawing.SystemColors.ControlText
        DockPaneStripGradient1.ActiveTabGradient = TabGradient2
        DockPanelGradient2.EndColor = System.Drawing.SystemColors.Control
        DockPanelGradient2.StartColor = System.Drawing.SystemColors.Control
        DockPaneStripGradient1.DockStripGradient = DockPanelGradient2
        TabGradient3.EndColor = System.Drawing.SystemColors.ControlLight
        TabGradient3.StartColor = System.Drawing.SystemColors.ControlLight
        TabGradient3.TextColor = System.Drawing.SystemColors.ControlText
        DockPaneStripGradient1.InactiveTabGradient = TabGradient3
        DockPaneStripSkin1.DocumentGradient = DockPaneStripGradient1
        DockPaneStripSkin1.TextFont = New System.Drawing.Font("Segoe UI", 9.0!)
        TabGradient4.EndColor = System.Drawing.SystemColors.ActiveCaption
        TabGradient4.LinearGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        TabGradient4.StartColor = System.Drawing.SystemColors.GradientActiveCaption
        TabGradient4.TextColor = System.Drawing.SystemColors.ActiveCaptionText
        DockPaneStripToolWindowGradient1.ActiveCaptionGradient = TabGradient4
        TabGradient5.EndColor = System.Drawing.SystemColors.Control
        TabGradient5.StartColor = System.Drawing.SystemColors.Control
        TabGradient5.TextColor = System.Drawing.SystemColors.ControlText
        DockPaneStripToolWindowGradient1.ActiveTabGradient = TabGradient5
        DockPanelGradient3.EndColor = System.Drawing.SystemColors.ControlLight
        DockPanelGradient3.StartColor = System.Drawing.SystemColors.ControlLight
        DockPaneStripToolWindowGradient1.DockStripGradient = DockPanelGradient3
        TabGradient6.EndColor = System.Drawing.SystemColors.GradientInactiveCaption
        TabGradient6.LinearGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        TabGradient6.StartColor = System.Drawing.SystemColors.GradientInactiveCaption
        TabGradient6.TextColor = System.Drawing.SystemColors.ControlText
        DockPaneStripToolWindowGradient1.InactiveCaptionGradient = TabGradient6
        TabGradient7.EndColor = System.Drawing.Color.Transparent
        TabGradient7.StartColor = System.Drawing.Color.Transparent
        TabGradient7.TextColor = System.Drawing.SystemColors.ControlDarkDark
        DockPaneStripToolWindowGradient1.InactiveTabGradient = TabGradient7
        DockPaneStripSkin1.ToolWindowGradient = DockPaneStripToolWindowGradient1
        DockPanelSkin1.DockPaneStripSkin = DockPaneStripSkin1
        Me.DockPanel1.Theme = New DockTheme.PlainTheme(DockPanelSkin1)
        Me.DockPanel1.TabIndex = 1
        '
        'picIcon
        '
        Me.picIcon.Location = New System.Drawing.Point(407, 391)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(100, 50)
        Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picIcon.TabIndex = 4
        Me.picIcon.TabStop = False
        Me.picIcon.Visible = False
        '
        'OpenFileDialogModel
        '
        Me.OpenFileDialogModel.Filter = "ThermoFlo Model files (*.adfl;*.aflo)|*.adfl;*.aflo|ThermoFlo Model files|*.adfl" & _
            "|XML files|*.xml|All files|*.*"
        '
        'SaveFileDialogModel
        '
        Me.SaveFileDialogModel.Filter = "ThermoFlo Model file|*.adfl"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 752)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1276, 22)
        Me.StatusStrip1.TabIndex = 4
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(39, 17)
        Me.ToolStripStatusLabel1.Text = "Ready"
        '
        'OpenFileDialogPart
        '
        Me.OpenFileDialogPart.FileName = "OpenFileDialog2"
        Me.OpenFileDialogPart.Filter = "ThermoFlo Part file|*.adpt;*.aprt|ThermoFlo Part file|*.adpt|XML files|*.xml|All " & _
            "files|*.*"
        '
        'SaveFileDialogPart
        '
        Me.SaveFileDialogPart.Filter = "ThermoFlo Part file|*.adpt"
        '
        'OpenFileDialogImage
        '
        Me.OpenFileDialogImage.FileName = "OpenFileDialog2"
        Me.OpenFileDialogImage.Filter = "Image files|*.bmp;*.jp*g;*.png;*.gif"
        '
        'SaveFileDialogImage
        '
        Me.SaveFileDialogImage.Filter = "Bitmap file|*.bmp"
        '
        'CtlRibbon1
        '
        Me.CtlRibbon1.AutoSize = True
        Me.CtlRibbon1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CtlRibbon1.BackColor = System.Drawing.Color.White
        Me.CtlRibbon1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CtlRibbon1.Location = New System.Drawing.Point(0, 0)
        Me.CtlRibbon1.Name = "CtlRibbon1"
        Me.CtlRibbon1.Size = New System.Drawing.Size(1276, 26)
        Me.CtlRibbon1.TabIndex = 17
        '
        'formSystemDisplay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1276, 774)
        Me.Controls.Add(Me.DockPanel1)
        Me.Controls.Add(Me.CtlRibbon1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.picIcon)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "formSystemDisplay"
        Me.Text = "ELBEVEL ThermoFlo"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

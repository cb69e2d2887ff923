<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formSystemDisplay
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
    Private dckObjReps As WeifenLuo.WinFormsUI.Docking.DockContent
    Friend WithEvents CtlDrawWindow1 As ELBEVEL.ctlDrawWindow
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VariationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ParametersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RunToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteSelectedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateFlowBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateEndPointToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents SaveImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaterialsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FluidsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackgroundImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReloadPartsTreeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResetZoomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateFlowPortToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateThermalPortToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateResistanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateCapacitanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TablesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaterialsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreferencesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadCasesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TreeviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateMidPointToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DockPanel1 As WeifenLuo.WinFormsUI.Docking.DockPanel
    Friend WithEvents pnlPartReps As ELBEVEL.ctlPartLibraryPanelTree
    Friend WithEvents NewComplexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateComplexFromEFlowBarsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents CreatePartTypeFromSelectedPartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LeaveAsIsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UserPropsToSolverPropsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WizardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NonZeroUpropsToSpropsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateDefaultPartsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModelWizardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialogModel As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialogModel As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenRecoveryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RequestFeatureOnlineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetSensorForSelectedPartsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SensorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModifySensorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecentFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlignSelectedPartsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlignLeftsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlignTopsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModifySelectedPartsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ModelListViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlotSensorResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomInToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomOutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FitCanvasToScreenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResetZoomToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FitCanvasToModelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowLibraryComponentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowFullModelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialogPart As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialogPart As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialogImage As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialogImage As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ClosePropertyTabsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowStartPageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowTasksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddTaskToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SensorFunctionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowSensorGraphsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckForUpdatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowSpectrumToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModelPropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SolverParamsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HowDoIToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadPartsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialogResult As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ModelPartInputsViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ThermodynamicPartsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EndpointThermoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateCompressorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateCondenserToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateEvaporatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateValveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateTurbineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreatePumpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreatePipeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateBoilerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateHeatExchangerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateComplexFromElectroFloModelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CtlRibbon1 As ELBEVEL.ctlRibbon
    Friend WithEvents BottomToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents TopToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents RightToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents LeftToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents ContentPanel As System.Windows.Forms.ToolStripContentPanel
    Friend WithEvents ShowHideRibbonToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RibbonToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class

' Menu handlers for the main display form: opening tools, aligning and editing selected parts,
' adding sensors, zoom, docked views, update checks and creating base part types. Most handlers
' are thin wrappers that pass work to shared helpers (DockManager, currDraw, GlbLoadSave,
' BaseTypeCreator) inside a Try block and report any exception through PrintErr instead of letting
' it escape the UI event. Several views share one dock registry, drawWindows, where the key "0"
' marks the full model window. The update path runs in order: download a version file, compare its
' first word with the running version, then either report that the version is current or launch
' the external updater and end the process.
Option Explicit On

Imports ELBEVEL.GlbUtility.Util
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.IO
Imports System.Threading
Imports ELBEVEL.GlbParts.Part
Imports WeifenLuo.WinFormsUI.Docking

Partial Public Class formSystemDisplay
   Inherits System.Windows.Forms.Form

   Private Sub ModelWizardToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ModelWizardToolStripMenuItem.Click
      Try
         ' Shows the model wizard form; any exception while showing it is reported rather than
         ' rethrown.
         formWizardModel.Show()
      Catch ex As Exception
         PrintErr(ex, False, "")
      End Try
   End Sub

   Public Sub OpenRecoveryPrompt()
      ' Public and without its own Try block, so exceptions from the dialog or the recovery load
      ' go to the caller; the menu handler below catches them.
      With OpenFileDialogModel
         ' Reconfigures the shared model open dialog's filter before it is shown; the flag values
         ' are passed through unchanged from this call.
         ChangeOpenFilter(OpenFileDialogModel, True, False, False, True, False, False, False, False, "", False, False)
         ' Cancelling the dialog does nothing; only a confirmed file name is passed to the
         ' recovery loader.
         If .ShowDialog() = Windows.Forms.DialogResult.OK Then
            GlbLoadSave.OpenRecovery(.FileName)
         End If
      End With
   End Sub

   Private Sub OpenRecoveryToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OpenRecoveryToolStripMenuItem.Click
      Try
         OpenRecoveryPrompt()
      Catch ex As Exception
         PrintErr(ex, False, "")
      End Try
   End Sub

   Private Sub RequestFeatureOnlineToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RequestFeatureOnlineToolStripMenuItem.Click
      Try
         ' Opens the feature request page in the default browser through the shell; a failure to
         ' launch is reported through PrintErr.
         Process.Start("http://www.vendor.example/suite/suite_feature.htm")
      Catch ex As Exception
         PrintErr(ex, False, "")
      End Try
   End Sub

#Region "Sensors"

   Private Sub SetSensorForSelectedPartsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SetSensorForSelectedPartsToolStripMenuItem.Click
      Try
         ' Walks the live selection list of the current drawing, so the parts handled are exactly
         ' those selected when the menu is clicked.
         For Each p As GlbParts.Part In GlbDraw.currDraw.lstPartsSelected
            Select Case p.pType
               ' Only FlowBar parts get a sensor, always of temperature type and bound to the part
               ' by its GlobalKey.
               Case GlbParts.PartTypeEnum.FlowBar
                  ' The sensor name joins the part name and its key, e.g. part name "Bar" with key
                  ' "K12" gives "Bar_K12".
                  Dim name As String = getPartName(p) + "_" + p.GlobalKey
                  Dim newSensor As New GlbSensor.Sensor(name, GlbSensor.Sensor.SensorType.Temp, GlbSensor.Sensor.SensorObjType.FlowBar, p.GlobalKey, 1)
                  ' Each run adds a new sensor to the current model's list; sensors already there
                  ' are not checked here.
                  GlbMain.CMod.sensors.Add(newSensor)
               Case Else
                  ' Other part types get one message each and the loop goes on, so a mixed
                  ' selection still adds sensors for its FlowBar parts.
                  MsgBox("Sensor Type not enabled for <" & p.pType & ">")
            End Select
         Next
      Catch ex As Exception
         PrintErr(ex, False, "")
      End Try
   End Sub

   Private Sub ModifySensorsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ModifySensorsToolStripMenuItem.Click
      Try
         Dim ctlSens As New ctlSensors
         ' Opens a new sensors control in a dock of the Sensors content type.
         DockManager.ShowDockedCtl(ctlSens, "Sensors", DockContentType.Sensors, Nothing)
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub


#End Region

#Region "Modify and Align"

   Private Sub AlignLeftsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AlignLeftsToolStripMenuItem.Click
      Try
         ' Starts at Integer.MaxValue so the first icon's x always becomes the minimum; with no
         ' icon parts selected the value is never used, because the second loop also skips them.
         Dim minLeft As Integer = Integer.MaxValue
         ' First pass finds the smallest left edge over selected parts drawn as GraphicalIcon;
         ' parts with other graphics are ignored in both passes.
         For Each firstPart As GlbParts.Part In GlbDraw.currDraw.lstPartsSelected
            If TypeOf firstPart.graphicRep Is GlbParts.Part.GraphicalIcon Then
               Dim icon As GlbParts.Part.GraphicalIcon = firstPart.graphicRep
               minLeft = System.Math.Min(minLeft, icon.xLoc)
            End If
         Next
         ' Second pass moves every icon to that edge, e.g. icons at x 40, 25 and 70 all end at 25.
         For Each part As GlbParts.Part In GlbDraw.currDraw.lstPartsSelected
            If TypeOf part.graphicRep Is GlbParts.Part.GraphicalIcon Then
               Dim baseIcon As GlbParts.Part.GraphicalIcon = part.graphicRep
               baseIcon.xLoc = minLeft
               ' Called after each move so the part's connection points are recomputed from the
               ' new icon position.
               part.setCnxPtReals()
            End If
         Next
         ' Redraws once after all parts have moved, then passes the action to DoCmd with a
         ' description of what was done.
         GlbDraw.currDraw.draw_objects()
         DoCmd("Align Lefts of Selected Parts", True)
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub

   Private Sub AlignTopsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AlignTopsToolStripMenuItem.Click
      Try
         ' Same two-pass scheme as aligning lefts, using yLoc: e.g. icons at y 90, 30 and 55 all
         ' end at y 30.
         Dim minTop As Integer = Integer.MaxValue
         For Each part As GlbParts.Part In GlbDraw.currDraw.lstPartsSelected
            If TypeOf part.graphicRep Is GlbParts.Part.GraphicalIcon Then
               Dim icon As GlbParts.Part.GraphicalIcon = part.graphicRep
               minTop = System.Math.Min(minTop, icon.yLoc)
            End If
         Next

         For Each part As GlbParts.Part In GlbDraw.currDraw.lstPartsSelected
            If TypeOf part.graphicRep Is GlbParts.Part.GraphicalIcon Then
               Dim baseIcon As GlbParts.Part.GraphicalIcon = part.graphicRep
               baseIcon.yLoc = minTop
               part.setCnxPtReals()
            End If
         Next
         GlbDraw.currDraw.draw_objects()
         DoCmd("Align Tops of Selected Parts", True)
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub

   Private Sub ModifySelectedPartsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ModifySelectedPartsToolStripMenuItem.Click
      Try
         ' With an empty selection nothing opens; otherwise the editor receives the live selection
         ' list itself.
         If GlbDraw.currDraw.lstPartsSelected.Count > 0 Then
            Dim ctlMod As New ctlModifyMult(GlbDraw.currDraw.lstPartsSelected)
            Dim dck As DockContent = DockManager.ShowDockedCtl(ctlMod, "Modify Multiple Parts", DockContentType.Other, Nothing)
         End If
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub


#End Region

#Region "Properties, Listviews and Graphs"

   Private Sub ModelListViewToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ModelListViewToolStripMenuItem.Click
      Try
         Dim modlist As New ctlModelListview
         ' Each click creates and docks a new model list view control.
         DockManager.ShowDockedCtl(modlist, "Model Listview", DockContentType.ModelListview, Nothing)
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub

   Private Sub PlotSensorResultsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PlotSensorResultsToolStripMenuItem.Click
      Try
         Dim grph As New ctlGraphSensor
         ' Opens a new sensor graph in a dock of the Graph content type.
         DockManager.ShowDockedCtl(grph, "Sensor Graph", DockContentType.Graph, Nothing)
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub


#End Region

#Region "Zoom"

   Private Sub ZoomInToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ZoomInToolStripMenuItem.Click
      Try
         ' The zoom handlers each call one method on the current drawing and report any exception
         ' through PrintErr.
         currDraw.ZoomIn()
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub

   Private Sub ZoomOutToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ZoomOutToolStripMenuItem.Click
      Try
         currDraw.ZoomOut()
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub

   Private Sub ResetZoomToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles ResetZoomToolStripMenuItem1.Click
      Try
         currDraw.ResetZoom()
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub

   Private Sub FitCanvasToScreenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FitCanvasToScreenToolStripMenuItem.Click
      Try
         currDraw.FitZoom()
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub

   Private Sub FitCanvasToModelToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FitCanvasToModelToolStripMenuItem.Click
      Try
         currDraw.FitToModel()
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub
#End Region

#Region "Library Components"


   Private Sub ShowLibraryComponentsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ShowLibraryComponentsToolStripMenuItem.Click
      Try
         ' Delegates to ShowLibComps, which the full model window also calls before building a
         ' model view.
         ShowLibComps()
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub
#End Region

#Region "Full Model Window"

   Private Sub ShowFullModelToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ShowFullModelToolStripMenuItem.Click
      Try
         ShowFullModelWindow()
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub

   Public Sub ShowFullModelWindow()
      ' Any dock currently registered under key "0" is closed before the full model window is
      ' rebuilt or shown again.
      Dim dckOld As DockContent = drawWindows.GetDock("0")
      If Not dckOld Is Nothing Then DockManager.CloseDockCont(dckOld)

      ' If the registry still holds an entry under "0" after the close, that dock is shown again
      ' instead of building a new one.
      If drawWindows.docks.ContainsKey("0") Then
         Dim dc As WeifenLuo.WinFormsUI.Docking.DockContent = drawWindows.docks.Item("0")
         dc.Show()
      Else

         ' Three cases follow: a model that is a component, a plain model, and a non-model part,
         ' each docked as "Full Model" under key "0".
         If CurrDCT.IsModel Then
            ShowLibComps()
            ' A component model is wrapped in a complex part control holding a new draw window in
            ' its tab display; both the dock and the wrapper are registered under "0".
            If CMod.modelVariables.IsComponent = 1 Then
               Dim newcmpx As New ctlComplexPart
               newcmpx.setDCTandPart(Nothing, CMod)
               Dim dck As WeifenLuo.WinFormsUI.Docking.DockContent
               Dim newWndw As New ctlDrawWindow(CMod, Nothing)
               newcmpx.tabDisplay.Controls.Add(newWndw)
               dck = DockManager.ShowDockedCtl(newcmpx, "Full Model", DockContentType.DrawWindow, Nothing)
               drawWindows.AddDock(dck, "0")
               drawWindows.AddCmpxPartControl(newcmpx, "0")
               ' The draw window keeps its own dock reference, then is sized from the model's
               ' canvas height and width.
               newWndw.dck = dck
               SetDrawWindAndSizeIt(newWndw, CMod.modelVariables.CanvasHeight, CMod.modelVariables.CanvasWidth)
            Else
               Dim dc As WeifenLuo.WinFormsUI.Docking.DockContent
               ' A plain model reuses the form's main draw window, calling LoadMainDrawWindow
               ' first when that window is Nothing.
               Dim newDW As ctlDrawWindow = CtlDrawWindow1
               If newDW Is Nothing Then LoadMainDrawWindow(newDW)
               dc = DockManager.ShowDockedCtl(newDW, "Full Model", DockContentType.DrawWindow, Nothing)
               drawWindows.AddDock(dc, "0")
               newDW.dck = dc
            End If
         Else
            ' For a part that is not a model, a regular part control bound to CurrDCT is docked,
            ' and both it and its dock are registered under "0".
            Dim regpart As New ctlRegularPart
            regpart.setDCTandPart(Nothing, CurrDCT)
            Dim dc As WeifenLuo.WinFormsUI.Docking.DockContent = DockManager.ShowDockedCtl(regpart, "Full Model", DockContentType.DrawWindow, Nothing)
            drawWindows.AddDock(dc, "0")
            drawWindows.AddRegPartControl(regpart, "0")
         End If
      End If

   End Sub

#End Region

#Region "Start Page and Tasks"

   Private Sub ClosePropertyTabsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ClosePropertyTabsToolStripMenuItem.Click
      Try
         ' Passes False to CloseModelDocks; the flag is forwarded unchanged.
         DockManager.CloseModelDocks(False)
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub

   Private Sub ShowStartPageToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ShowStartPageToolStripMenuItem.Click
      Try
         ShowStartPage()
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub

   Private Sub ShowTasksToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ShowTasksToolStripMenuItem.Click
      Try
         GlbTasks.ShowTasks()
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub

   Private Sub AddTaskToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AddTaskToolStripMenuItem.Click
      Try
         ' Passing Nothing asks ShowTask for a task view with no existing task supplied.
         ShowTask(Nothing)
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub
#End Region

#Region "Sensor Functions"

   Private Sub ToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles SensorFunctionsToolStripMenuItem.Click
      Try
         ShowSensorFunctions()
      Catch ex As Exception
         PrintErr(ex, False, "")
      End Try
   End Sub

   ''' <summary>
   ''' Shows the sensor functions control
   ''' </summary>
   Public Sub ShowSensorFunctions()
      Dim sensFuncs As New ctlSensorFuncs
      ' The part key box is filled from the selected part first; if none is selected but a model
      ' is being drawn, ModifyingPart's key is used when it is set, otherwise the box is left as
      ' the control sets it.
      If Not currDraw.partSelected Is Nothing Then
         sensFuncs.txtGlbPartKey.Text = currDraw.partSelected.GlobalKey
      ElseIf Not currDraw.modelToDraw Is Nothing Then
         If Not ModifyingPart Is Nothing Then sensFuncs.txtGlbPartKey.Text = ModifyingPart.GlobalKey
      End If

      ' Public so other code can open the sensor functions view without going through the menu.
      DockManager.ShowDockedCtl(sensFuncs, "Sensor Functions", DockContentType.Sensors, Nothing)
   End Sub


   Private Sub ShowSensorGraphsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ShowSensorGraphsToolStripMenuItem.Click
      Try
         Dim grphSens As New ctlGraphSensor
         ' Both the results object and its resInter data must exist before the graph is docked; if
         ' either is missing the user is asked to read results and nothing is docked.
         If CMod.results Is Nothing Then
            MsgBox("Please read results.")
            Exit Sub
         End If
         If CMod.results.resInter Is Nothing Then
            MsgBox("Please read results.")
            Exit Sub
         End If
         ' The graph gets its data before docking, so it is shown with results already attached.
         grphSens.SetResInter(CMod.results.resInter)
         DockManager.ShowDockedCtl(grphSens, "Sensor Graphs", DockContentType.Main, Nothing)
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub

   Private Sub CreateReportToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CreateReportToolStripMenuItem.Click
      Try

         Dim repinfo As New reportInfo
         ' A new reportInfo is passed with fixed flag values to CreateImagesAndReport, which
         ' builds the images and the report.
         CreateImagesAndReport(repinfo, False, True)
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub
#End Region

#Region "Software Update"

   Private Sub CheckForUpdatesToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click
      Try
         ' IsVersionUpToDate throws when the version file cannot be downloaded, so a failed check
         ' ends in PrintErr rather than in either message.
         If IsVersionUpToDate() Then
            MsgBox("Version is up to date.")
         Else
            UpdateADFlo()
         End If
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub


   Sub UpdateADFlo()
      ' The update is refused while more than one instance is open, and the user is asked to close
      ' the others and try again.
      Dim twoVersionsRunning As Boolean = IsTESOpenMultipleTimes()
      If twoVersionsRunning Then
         MsgBox("Multiple Instances of ELBEVEL are open. Please close all other instances of ELBEVEL and then click Check for Updates again.")
         Exit Sub
      End If
      Dim resp As MsgBoxResult = MsgBox("Warning: this will close your instance of ELBEVEL. Are you sure you would like to continue?", MsgBoxStyle.YesNo)
      If resp = MsgBoxResult.Yes Then
         ' The user is offered a chance to save the current model before the process ends.
         PromptSaveCmod()

         ' The updater path is wrapped in quotes so a folder with spaces stays one argument; the
         ' running version is passed after it.
         Dim apppath As String = """" & PthGUI & "ELBEVEL_Update.exe" & """"
         Shell(apppath & " " & GetVersion, AppWinStyle.NormalFocus)
         End
      Else
         Exit Sub
      End If

   End Sub

   Public Function IsVersionUpToDate() As Boolean
      ' An empty location means the download produced no file, which is turned into an exception
      ' here.
      Dim versionLoc As String = GetVersionInfoLocation()
      If versionLoc = "" Then
         Throw New Exception("Unable to update")
      End If
      Dim reader As StreamReader = My.Computer.FileSystem.OpenTextFileReader(versionLoc)
      Try
         ' Only the first line is read; it is split on spaces with empty entries dropped and the
         ' first word is taken as the version, e.g. "2.4.1 build" gives "2.4.1".
         Dim line As String = reader.ReadLine()
         Dim readVersion As String
         Dim words() As String = line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
         readVersion = words(0)
         ' Returns False only when the downloaded version is greater than the running one; an
         ' equal or lower version counts as up to date.
         If isReadInGreaterThanVersion(readVersion, GetVersion()) Then
            Return False
         End If
      Catch ex As Exception
         Throw ex
      Finally
         ' The reader is closed on both the normal and the failing path.
         reader.Close()
      End Try
      Return True
   End Function

   Public Function GetVersionInfoLocation() As String
      Dim versionFile As String
      Dim location As String = ""
      ' The version file lives in the application data folder and any old copy is deleted first,
      ' so the later File.Exists check only passes for a fresh download.
      versionFile = GetAppDataPath() & "version.txt"
      If File.Exists(versionFile) Then
         File.Delete(versionFile)
      End If
      GlbLicense.GetDownloadPermission()
      ' Downloads with no progress UI, a 3000 ms timeout and overwrite allowed; a download
      ' exception goes straight to the caller.
      My.Computer.Network.DownloadFile("http://www.vendor.example/suite/download/version.txt", versionFile, "", "", False, 3000, True)
      If File.Exists(versionFile) Then
         location = versionFile
      End If
      Return location
   End Function
#End Region

#Region "Spectrum"

   Private Sub ShowSpectrumToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ShowSpectrumToolStripMenuItem.Click
      Try
         ' Gets the color key control and has it show the result spectrum.
         Dim clrKey As ctlColorKey = GetColorKey()
         clrKey.DisplayResultSpectrum()
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub

#End Region

   Private Sub ModelPropertiesToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ModelPropertiesToolStripMenuItem.Click
      Try
         Dim modelProps As ctlModelProps = GetModelPropsControl()
         ' A live existing dock is reused: the properties are reloaded and the same dock is shown
         ' again.
         If Not modelProps.dck Is Nothing Then
            If Not modelProps.dck.IsDisposed Then
               modelProps.LoadModelProps()
               modelProps.dck.Show()
               Exit Sub
            End If
         End If
         ' When there is no dock or it was disposed, the properties are loaded and a new dock is
         ' created and stored on the control for later reuse.
         modelProps.LoadModelProps()
         modelProps.dck = DockManager.ShowDockedCtl(modelProps, "Model Parameters", DockContentType.Other, Nothing)
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub

   Private Sub SolverParamsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SolverParamsToolStripMenuItem.Click
      Try
         Dim SolverProps As ctlSolverParameters = GetSolverParamsControl()
         ' With no dock or a disposed one, a new dock is created and stored; an existing live dock
         ' is refreshed through LoadSolverProps before being shown again.
         If SolverProps.dck Is Nothing OrElse SolverProps.dck.IsDisposed Then
            SolverProps.dck = DockManager.ShowDockedCtl(SolverProps, "Solver Parameters", DockContentType.Other, Nothing)
            Exit Sub
         End If
         SolverProps.LoadSolverProps()
         SolverProps.dck.Show()
      Catch err As Exception
         PrintErr(err, False, "")
      End Try
   End Sub

   Private Sub HowDoIToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles HowDoIToolStripMenuItem.Click
      Try
         ' Opens the how-to page in the default browser; a failure to launch is reported, not
         ' rethrown.
         Process.Start("http://www.vendor.example/suite/suite_howto.htm")
      Catch ex As Exception
         PrintErr(ex, False, "")
      End Try
   End Sub


#Region "Download Parts"
   Private Sub DownloadPartsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DownloadPartsToolStripMenuItem.Click
      Try
         ' Each click docks a new download parts control.
         DockManager.ShowDockedCtl(New ctlDownloadParts, "Download Parts", DockContentType.Other, Nothing)
      Catch ex As Exception
         PrintErr(ex, False, "")
      End Try
   End Sub


   Private Sub ModelPartInputsViewToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ModelPartInputsViewToolStripMenuItem.Click
      Try
         ' Each click docks a new overview of the model's part inputs.
         DockManager.ShowDockedCtl(New ctlPartInputsOverview, "Model Part Inputs View", DockContentType.Other, Nothing)
      Catch ex As Exception
         PrintErr(ex, False, "")
      End Try
   End Sub


#End Region

#Region "Create Base Types"


   Private Sub EndpointThermoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EndpointThermoToolStripMenuItem.Click
      Try
         ' Each create handler shares SaveFileDialogPart: on OK it writes a new base part type
         ' file to the chosen path, then opens that file for editing; on cancel nothing is
         ' written.
         With SaveFileDialogPart
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
               PartTypes.BaseTypeCreator.Create_InletOutletThermo(.FileName)
               OpenPartType(.FileName)
            End If
         End With
      Catch ex As Exception
         PrintErr(ex, False, "")
      End Try
   End Sub

   Private Sub CreateCompressorToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CreateCompressorToolStripMenuItem.Click
      Try
         With SaveFileDialogPart
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
               ' Writes a compressor base type to the chosen path, then opens it.
               PartTypes.BaseTypeCreator.Create_Compressor(.FileName)
               OpenPartType(.FileName)
            End If
         End With

      Catch ex As Exception
         PrintErr(ex, False, "")
      End Try
   End Sub

   Private Sub CreateCondenserToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CreateCondenserToolStripMenuItem.Click
      Try
         With SaveFileDialogPart
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
               ' Writes a condenser base type to the chosen path, then opens it.
               PartTypes.BaseTypeCreator.Create_Condenser(.FileName)
               OpenPartType(.FileName)
            End If
         End With

      Catch ex As Exception
         PrintErr(ex, False, "")
      End Try
   End Sub

   Private Sub CreateEvaporatorToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CreateEvaporatorToolStripMenuItem.Click
      Try
         With SaveFileDialogPart
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
               ' Writes an evaporator base type to the chosen path, then opens it.
               PartTypes.BaseTypeCreator.Create_Evaporator(.FileName)
               OpenPartType(.FileName)
            End If
         End With
      Catch ex As Exception
         PrintErr(ex, False, "")
      End Try
   End Sub


   Private Sub CreateValveToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CreateValveToolStripMenuItem.Click
      Try
         With SaveFileDialogPart
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
               ' Writes a valve base type to the chosen path, then opens it; exceptions from
               ' either step are reported through PrintErr.
               PartTypes.BaseTypeCreator.Create_Valve(.FileName)
               OpenPartType(.FileName)
            End If
         End With

      Catch ex As Exception
         PrintErr(ex, False, "")
      End Try
   End Sub


#End Region

End Class

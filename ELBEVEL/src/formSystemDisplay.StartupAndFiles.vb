' Runs the main form's startup and file handling. On load it checks licensing, loads setup and
' application info, and prepares the parts folder. It then opens a file passed on the command line
' or shows the start page. Saving, opening and creating all work on the shared current document
' (CurrDCT) and current model (CMod), and Save and SaveAs send model files and part type files
' down separate paths. Paths that would replace the current model first go through PromptSaveCmod
' or CloseCurrent, where Cancel stops the operation, and successful opens and saves record the
' file in appInfo's opened-model list.
Imports TES.GlbParts
Imports System.IO
Imports WeifenLuo.WinFormsUI.Docking
Imports TES.GlbUtility
Imports TES.GlbUtility.Util
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports TES.GlbLoadSave
Imports TES.GlbLicense
Imports TES.GlbDocks
Imports TES.GlbMain
Imports TES.GlbAutoSaveBackup
Imports TES.GlbUndo
Imports TES.GlbApplication
Imports TES.GlbDraw
Imports TES.PartTypes.BaseTypeCreator

Partial Public Class formSystemDisplay
    Inherits System.Windows.Forms.Form
#Region "File tab"
    ''' <summary>
    ''' Asks whether to save unsaved changes before the form closes. Cancel sets e.Cancel so the
    ''' window stays open; otherwise the current model's CloseMethods runs. An exception is reported
    ''' rather than holding the window open.
    ''' </summary>
    Private Sub formSystemDisplay_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim ret As MsgBoxResult = PromptSaveCmod()
            If ret = MsgBoxResult.Cancel Then e.Cancel = True : Return
            If Not CMod Is Nothing Then
                CMod.CloseMethods()
            End If
        Catch ex As Exception
            PrintErr(ex)
        End Try
    End Sub
#End Region
    'Will try to initialize the licensing
    'Aborts the program if not possible
#Region "Initialization"
    ''' <summary>
    ''' Licensing check run once during form load. Unlicensed users go through FreeLicensing with
    ''' the GUI permission. Licensed users are warned when expiry is 14 or fewer days away; for
    ''' example, an expiry 10 days ahead shows "10 days". Any error while reading or comparing the
    ''' date is swallowed, so the warning is simply skipped.
    ''' </summary>
    Public Sub InitializeADFlo()
        Dim perm As String = GlbLicense.Get_GUI_Permission()
        If Util.isNotLicensed() Then
            FreeLicensing(perm)
        Else
            Dim daysLeft As Long
            Try
                Dim expDate As Date
                expDate = GlbLicense.dTime_end
                daysLeft = DateDiff(DateInterval.DayOfYear, Now, expDate)
                If daysLeft <= 14 Then
                    MsgBox("Warning: Your license will expire in " & daysLeft & " days on " & expDate.ToShortDateString)
                End If
            Catch ex As Exception
            End Try
        End If
        ' Still unlicensed after the free-licensing attempt and marked offline, so End terminates
        ' the program before setup is loaded.
        If Util.isNotLicensed() AndAlso GlbLicense.free_license_permission = GlbLicense.FreeLicenseEnum.Offline Then
            MsgBox("Unable to use TES without a license and without an internet connection.")
            End
        End If
        ' Setup and application info load only after licensing passes; the rest of form load reads
        ' appInfo, so this must come first.
        GlbLoadSave.LoadSetup()
        GlbApplication.LoadAppInfo()
    End Sub
    ''' <summary>
    ''' Layout is suspended while startup runs in this order: licensing and setup (which fills
    ''' appInfo), then the parts folder, then either a command-line file or the start page.
    ''' </summary>
    Private Sub frmSystemDisplay_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.SuspendLayout()
            InitializeADFlo()
            SetPartsLocation()
            Dim args() As String = System.Environment.GetCommandLineArgs
            ' GetCommandLineArgs puts the executable path at index 0, so a length of 2 means
            ' exactly one file argument. No save prompt is needed because nothing is open yet.
            If args.Length = 2 Then
                Dim fileName As String = args(1)
                OpenFile(fileName, False)
            Else
                ShowStartPage()
            End If
            Set_MDI_Caption()
            AddRecentToMenu()
            SetModelDirectoryDialogInfo()
            ' Undo is turned off when the application settings say undo state is not saved.
            If Not appInfo.isUndoSaved Then undo.DisableUndo()
            AdjustStuffForDPI()
            Me.CtlRibbon1.ElementHost1.Top = appInfo.ribbonYoffset
            Me.ResumeLayout()

        Catch ex As Exception
            PrintErr(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the system font DPI (LogPixels) from the registry and hands it to appInfo to size the
    ''' ribbon. The key is opened only to test that it exists. GetValue falls back to 96 when the
    ''' value is missing, and a non-numeric result is ignored. All errors are swallowed so DPI
    ''' lookup never stops startup.
    ''' </summary>
    Sub AdjustStuffForDPI()
        Try
            Try
                ' find out if the registry values already exist
                Dim dpiKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion\FontDPI")
                If dpiKey IsNot Nothing Then
                    dpiKey.Close()
                    ' set the application settings based on the registry key values we find
                    Dim DPI As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\FontDPI", _
                    "LogPixels", _
                    96)
                    If IsNumeric(DPI) Then
                        appInfo.SetRibbonValuesFromDPI(CInt(DPI))
                    End If
                End If
            Finally
                ' Closes the LocalMachine root handle whether or not the lookup succeeded.
                My.Computer.Registry.LocalMachine.Close()
            End Try
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Points both model file dialogs at Model_Path.
    ''' </summary>
    Sub SetModelDirectoryDialogInfo()
        SaveFileDialogModel.InitialDirectory = Model_Path
        OpenFileDialogModel.InitialDirectory = Model_Path
    End Sub
    ''' <summary>
    ''' Same folder resolution as SetPartsLocation, but without writing default parts or setting the
    ''' part dialog folders. An empty partsLocation becomes a "parts" folder under the documents
    ''' path, created if missing.
    ''' </summary>
    Sub SetMaterialsLocation()
        Dim loadDefaults As Boolean = False
        If appInfo.partsLocation Is Nothing OrElse appInfo.partsLocation = "" Then
            Dim pPath As String = GetDocumentsPath() & "parts"
            If Not Directory.Exists(pPath) Then
                Directory.CreateDirectory(pPath)
            End If
            appInfo.partsLocation = pPath
        Else
            loadDefaults = True
        End If
        PART_PATH = appInfo.partsLocation
    End Sub
    ''' <summary>
    ''' Resolves PART_PATH from appInfo.partsLocation. When none is stored, it uses
    ''' GetDocumentsPath() &amp; "parts" and creates that folder if needed. The result is joined
    ''' without a separator, so GetDocumentsPath must already end with one.
    ''' </summary>
    Sub SetPartsLocation()
        Dim loadDefaults As Boolean = False
        If appInfo.partsLocation Is Nothing OrElse appInfo.partsLocation = "" Then
            Dim pPath As String = GetDocumentsPath() & "parts"
            If Not Directory.Exists(pPath) Then
                Directory.CreateDirectory(pPath)
            End If
            appInfo.partsLocation = pPath
        Else
            loadDefaults = True
        End If
        PART_PATH = appInfo.partsLocation
        ' Default part files are written only when the location was just assigned here; a stored
        ' location is taken to already hold them. CreateDefaultParts writes the same six files.
        If loadDefaults = False Then
            Dim path As String = PART_PATH & "\default"
            Directory.CreateDirectory(path)
            Create_Capacitance(path & "\capacitance.adpt")
            Create_Endpoint(path & "\endpoint.adpt")
            Create_FlowBar(path & "\flowbar.adpt", False)
            Create_FlowPort(path & "\flowport.adpt")
            Create_Resistance(path & "\resistance.adpt")
            Create_ThermalPort(path & "\thermalport.adpt")
        End If
        SaveFileDialogPart.InitialDirectory = PART_PATH
        OpenFileDialogPart.InitialDirectory = PART_PATH
    End Sub
    Sub ShowStartPage()
        DockManager.ShowDockedCtl(New ctlStartPage, "Start Page", DockContentType.Main, Nothing)
    End Sub
    Sub InitializePanelPartReps()
        pnlPartReps = New ctlPartLibraryPanelTree
        pnlPartReps.Dock = DockStyle.Fill
    End Sub
    ''' <summary>
    ''' Shows the library components dock and builds it on first use. The panel and its part list
    ''' are created and loaded only once. A disposed dock gets a new DockContent that reuses the
    ''' existing panel, while a live dock is just shown again in DockPanel1.
    ''' </summary>
    Sub ShowLibComps()
        If dckObjReps Is Nothing OrElse dckObjReps.IsDisposed Then
            If pnlPartReps Is Nothing Then
                InitializePanelPartReps()
                ClearParts()
                LoadParts()
            End If
            dckObjReps = New DockContent
            dckObjReps.Controls.Add(pnlPartReps)
            dckObjReps.ShowHint = DockManager.LibCompsLocation
            ' DockExists keeps the same content from being registered twice with the dock manager.
            If Not DockExists(dckObjReps) Then DockManager.ShowDockedCtl(dckObjReps, "Library Components", DockContentType.LibComps, Nothing)
        Else
            dckObjReps.Show(DockPanel1)
        End If
    End Sub
    Function IsLibCompsOpen() As Boolean
        If dckObjReps Is Nothing OrElse dckObjReps.IsDisposed Then Return False
        Return True
    End Function
#End Region
    'This portion deals with opening files
#Region "Opening & Saving Files"
    ''' <summary>
    ''' Builds a drawing window for CMod, which must already be set, and publishes it through the
    ''' form's DrawWindow_ and DrawWindowPicBox fields. ByRef makes the caller's variable hold the
    ''' same instance. The image and background bitmaps are both sized to the model canvas; for
    ''' example, a 2000x1500 canvas gives two 2000x1500 bitmaps.
    ''' </summary>
    Sub LoadMainDrawWindow(ByRef drwWind_ As ctlDrawWindow)
        drwWind_ = New ctlDrawWindow(CMod, Nothing)
        DrawWindow_ = drwWind_
        DrawWindowPicBox = drwWind_.PicBox
        DrawWindowPicBox.Height = CMod.modelVariables.CanvasHeight
        DrawWindowPicBox.Width = CMod.modelVariables.CanvasWidth
        DrawWindowPicBox.Image = New Bitmap(DrawWindowPicBox.Width, DrawWindowPicBox.Height)
        DrawWindowPicBox.BackgroundImage = New Bitmap(DrawWindowPicBox.Width, DrawWindowPicBox.Height)
        drwWind_.PositionResizePanels(False, False)
    End Sub
    ''' <summary>
    ''' Rebuilds the recent files menu from appInfo.openedModels. Each item's text is the stored
    ''' path, which OpenRecent reads back as the file to open.
    ''' </summary>
    Sub AddRecentToMenu()
        RecentFilesToolStripMenuItem.DropDownItems.Clear()
        For Each fileName As String In appInfo.openedModels
            RecentFilesToolStripMenuItem.DropDownItems.Add(New ToolStripMenuItem(fileName, Nothing, AddressOf OpenRecent))
        Next
    End Sub
    Sub OpenRecent(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim recentItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            Dim fileName As String
            fileName = recentItem.Text
            OpenFile(fileName, True)
        Catch ex As Exception
            PrintErr(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Opens a model and shows it, optionally asking to save the current one first, where Cancel
    ''' aborts. The file joins the opened list only after OpenModel and ShowFullModelWindow succeed,
    ''' because an exception skips the remaining steps.
    ''' </summary>
    Sub OpenFile(ByVal fileName As String, ByVal blnPromptToSaveOld As Boolean)
        Try
            If blnPromptToSaveOld = True Then
                Dim ret As MsgBoxResult = PromptSaveCmod()
                If ret = MsgBoxResult.Cancel Then Return
            End If
            OpenModel(fileName)
            ShowFullModelWindow()
            Set_MDI_Caption()
            appInfo.AddOpenedModel(fileName)
        Catch ex As Exception
            PrintErr(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the six default part files into PART_PATH\default; CreateDirectory leaves an existing
    ''' folder as it is.
    ''' </summary>
    Sub CreateDefaultParts()
        Dim path As String = PART_PATH
        Dim partFolder As String = path & "\default"
        Directory.CreateDirectory(partFolder)
        Create_Capacitance(partFolder & "\capacitance.adpt")
        Create_Endpoint(partFolder & "\endpoint.adpt")
        Create_FlowBar(partFolder & "\flowbar.adpt", False)
        Create_FlowPort(partFolder & "\flowport.adpt")
        Create_Resistance(partFolder & "\resistance.adpt")
        Create_ThermalPort(partFolder & "\thermalport.adpt")
    End Sub
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Try
            Save()
        Catch ex As Exception
            PrintErr(ex)
        End Try
    End Sub
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        Try
            SaveAs()
        Catch ex As Exception
            PrintErr(ex)
        End Try
    End Sub
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        Try
            OpenModelPrompt()
        Catch ex As Exception
            PrintErr(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the active document in place. A part type (a non-model CurrDCT) is saved to its
    ''' filePath, or sent to Save As when it has none. A model does the same using CMod.fileName.
    ''' </summary>
    Sub Save()
        If Not CurrDCT.IsModel Then
            Dim dpt As DynaPartType = CurrDCT
            If dpt.filePath <> "" Then
                dpt.SaveToFile(dpt.filePath)
            Else
                SaveDPTAs(dpt)
            End If
            Return
        End If
        If CMod.fileName <> "" Then
            SaveModel(CMod.fileName, CMod)
        Else
            SaveModelAs()
        End If
    End Sub
    ''' <summary>
    ''' Always shows a dialog; CurrDCT decides whether the model path or the part type path is used.
    ''' </summary>
    Sub SaveAs()
        If CurrDCT.IsModel() Then
            SaveModelAs()
        Else
            SaveDPTAs(CurrDCT)
        End If
    End Sub

    ''' <summary>
    ''' Component models (IsComponent = 1) use the part dialog and filter and can be given a new
    ''' component key before saving. Plain models use the model dialog. Cancelling the dialog leaves
    ''' the file, caption and recent list unchanged, but a new key chosen beforehand stays assigned.
    ''' </summary>
    Private Sub SaveModelAs()
        Dim sfd As SaveFileDialog = SaveFileDialogModel
        Dim isComponent As Boolean = False
        If CMod.modelVariables.IsComponent = 1 Then
            isComponent = True
            sfd = SaveFileDialogPart
            If Not CMod.complexDefinition Is Nothing AndAlso PrintWarn("Would you like to assign a new component key to the component being saved? Component keys must be unique and will cause problems if two components have the same key.", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                CMod.complexDefinition.id = CMod.complexDefinition.getNewID
            End If
        End If
        ChangeSaveFilter(sfd, False, False, False, False, False, Not isComponent, isComponent)
        If sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            SaveModel(sfd.FileName, CMod)
            Set_MDI_Caption()
            appInfo.AddOpenedModel(sfd.FileName)
        End If
    End Sub
    ''' <summary>
    ''' Part types are always offered a new key. After saving, the chosen name becomes their
    ''' filePath, so a later plain Save writes there.
    ''' </summary>
    Private Sub SaveDPTAs(ByVal dpt As DynaPartType)
        Dim sfd As SaveFileDialog = SaveFileDialogPart
        If PrintWarn("Would you like to assign a new component key to the component being saved? Component keys must be unique and will cause problems if two components have the same key.", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            dpt.id = dpt.getNewID
        End If
        ChangeSaveFilter(sfd, True, False, False, False, False, False, True)
        If sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim fname As String = sfd.FileName
            dpt.SaveToFile(fname)
            dpt.filePath = fname
            Set_MDI_Caption()
            appInfo.AddOpenedModel(fname)
        End If
    End Sub
    ''' <summary>
    ''' The save prompt happens here, so OpenFile is told not to prompt again.
    ''' </summary>
    Sub OpenModelPrompt()
        Dim ret As MsgBoxResult = PromptSaveCmod()
        If ret = MsgBoxResult.Cancel Then Return
        If OpenFileDialogModel.ShowDialog() = Windows.Forms.DialogResult.OK Then
            OpenFile(OpenFileDialogModel.FileName, False)
        End If
    End Sub
    Sub OpenPartPrompt()
        Dim ret As MsgBoxResult = PromptSaveCmod()
        If ret = MsgBoxResult.Cancel Then Return
        If OpenFileDialogPart.ShowDialog() = Windows.Forms.DialogResult.OK Then
            OpenFile(OpenFileDialogPart.FileName, False)
        End If
    End Sub
    ''' <summary>
    ''' Returns No when there is nothing to save (no model, or saved since the last command), so
    ''' callers go ahead without asking. On Yes it saves to the model's file name or asks for one.
    ''' Cancelling that dialog still returns Yes, so the caller continues without a save.
    ''' </summary>
    Function PromptSaveCmod() As MsgBoxResult
        If CMod Is Nothing Then Return MsgBoxResult.No
        If undo.savedSinceLastCmd Then Return MsgBoxResult.No
        Dim ret As MsgBoxResult = MsgBox("Would you like to save the current model?", MsgBoxStyle.YesNoCancel)
        If ret = MsgBoxResult.Yes Then
            If Not CMod.fileName = "" Then
                SaveModel(CMod.fileName, CMod)
            Else
                If SaveFileDialogModel.ShowDialog = Windows.Forms.DialogResult.OK Then
                    SaveModel(SaveFileDialogModel.FileName, CMod)
                End If
            End If
        ElseIf ret = MsgBoxResult.Cancel Then
            Return ret
        End If
        Return ret
    End Function
#End Region
    'This portion deals with creating new files
#Region "New Files"
    Private Sub NewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click
        Try
            NewModelPrompt()
        Catch ex As Exception
            PrintErr(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Prompts the user to close the current model if any,
    ''' and initiates the save file dialog
    ''' </summary>
    Sub NewModelPrompt()
        ' CloseCurrent(False) returning False stops creation before any dialog appears.
        If Not CloseCurrent(False) Then Return
        Dim sfd As SaveFileDialog = SaveFileDialogModel
        ChangeSaveFilter(sfd, True, False, False, False, False, True, True)
        If sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The new model is saved straight away under the chosen name so it has a file name
            ' from the start. The view is then reset to full model mode with a cleared drawing.
            NewModel()
            SaveModel(sfd.FileName, CMod)
            SwitchComponentMode(False)
            currDraw.ClearDrawingWindow()
            ShowFullModelWindow()
            If Me.CtlRibbon1.AdFloTestRibbon1 IsNot Nothing Then
                Me.CtlRibbon1.AdFloTestRibbon1.ShowModelTabs()
                Me.CtlRibbon1.AdFloTestRibbon1.MaximizeRibbon()
            End If
            ' Loading ribbon values is best-effort; failures are ignored so the new model still
            ' opens and is recorded.
            Try
                Me.CtlRibbon1.AdFloTestRibbon1.loadValuesFromModel()
            Catch ex As Exception

            End Try
            Set_MDI_Caption()
            appInfo.AddOpenedModel(CMod.fileName)
        End If
    End Sub
    Private Sub NewComplexToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewComplexToolStripMenuItem.Click
        Try
            NewComplexModelPrompt()
        Catch ex As Exception
            PrintErr(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Prompts the user to close the current model if any,
    ''' and initiates the save file dialog
    ''' </summary>
    Sub NewComplexModelPrompt()
        ' Complex models are saved as parts, so they use the part dialog and filter. Creation,
        ' saving and setup happen in CreateComplexModelSaveAndInitialize once a name is chosen.
        If Not CloseCurrent(False) Then Return
        Dim sfd As SaveFileDialog = SaveFileDialogPart
        ChangeSaveFilter(sfd, True, False, False, False, False, False, True)
        If sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            CreateComplexModelSaveAndInitialize(sfd.FileName)
        End If
    End Sub
#End Region
#Region "Ribbon Declarations"
#End Region

End Class

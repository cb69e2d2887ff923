Imports System.Windows.Forms
Imports WeifenLuo.WinFormsUI.Docking
Imports ELBEVEL
Imports ELBEVEL.GlbParts

''' <summary>
''' View and navigation, undo, the model wizard, the update gate and the licence dialog, run from the
''' never-shown main form's menu items behind the licence check.
''' </summary>
Public Class JobsViewTests
    Private ReadOnly frm As formSystemDisplay = TestProgram.StartProgram()
    Private ReadOnly dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "view" & Guid.NewGuid.ToString("N"))).FullName

    ''' <summary>A new model saved under a fresh folder, holding two set-temperature parts.</summary>
    Private Function NewModel() As GlbModel.Model
        GlbMain.NewModel()
        GlbMain.CMod.fileName = Path.Combine(dir, "m.adfl").Replace("/", "\")
        For Each x In {100, 300}
            Dim prt As New Part("SetTemperature")
            CType(prt.graphicRep, Part.GraphicalIcon).xLoc = x
            CType(prt.graphicRep, Part.GraphicalIcon).yLoc = x
            prt.setCnxPtReals()
            GlbUtility.Util.AddPart(prt)
        Next
        Return GlbMain.CMod
    End Function

    ''' <summary>Docks close (and unregister) only while their panel has a window, so it is shown in a form of the test.</summary>
    Private Sub WithDockPanelShown(ByVal a As Action)
        Using host As New Form
            host.Controls.Add(frm.DockPanel1)
            host.Show()
            Try
                a()
            Finally
                frm.Controls.Add(frm.DockPanel1)
            End Try
        End Using
    End Sub

    Private Function DockTitles() As String()
        Return frm.DockPanel1.Contents.Cast(Of DockContent).Select(Function(c) c.Text).ToArray()
    End Function

    <Fact>
    Public Sub ViewMenuDocksPanelsAndCloseExtraTabsKeepsModelAndLibrary()
        NewModel()
        WithDockPanelShown(Sub()
                               frm.ShowFullModelToolStripMenuItem.PerformClick()
                               frm.ShowLibraryComponentsToolStripMenuItem.PerformClick()
                               frm.TreeviewToolStripMenuItem.PerformClick()
                               frm.ModelListViewToolStripMenuItem.PerformClick()
                               frm.SearchToolStripMenuItem.PerformClick()
                               Assert.Subset(DockTitles().ToHashSet(), {"Full Model", "Library Components", "Model Tree", "Model Listview", "Search"}.ToHashSet())
                               Dim tree As ctlModelTree = frm.DockPanel1.Contents.Cast(Of DockContent).Last(Function(c) c.Text = "Model Tree").Controls(0)
                               Assert.Equal({"1", "2"}, tree.TreeView1.Nodes.Cast(Of TreeNode).Select(Function(n) n.Name).ToArray())

                               frm.ClosePropertyTabsToolStripMenuItem.PerformClick()
                               Assert.Subset(DockTitles().ToHashSet(), {"Full Model", "Library Components"}.ToHashSet())
                               Assert.Empty(DockTitles().Intersect({"Model Tree", "Model Listview", "Search"}))
                           End Sub)
    End Sub

    <Fact>
    Public Sub SearchFindsModelPartsByKey()
        NewModel()
        Dim ctl As New ctlSearch
        ctl.rdbModelParts.Checked = True
        Assert.Equal({"2"}, ctl.getModelParts("2").Select(Function(p) p.GlobalKey).ToArray())
        Assert.Equal(2, ctl.getModelParts("").Count)
    End Sub

    <Fact>
    Public Sub ZoomMenuScalesTheCanvasAndFitToModelShrinksIt()
        ' A second new model: the canvas commands must act on it, not on the one before.
        NewModel()
        Dim mdl = NewModel()
        WithDockPanelShown(Sub()
                               frm.ShowFullModelToolStripMenuItem.PerformClick()
                               frm.ResetZoomToolStripMenuItem1.PerformClick()
                               frm.ZoomInToolStripMenuItem.PerformClick()
                               Assert.Equal(1.1F, GlbDraw.currDraw.zoomScale, 3)
                               Assert.Equal(CInt(mdl.modelVariables.CanvasWidth * 1.1F), GlbMain.DrawWindowPicBox.Width)
                               frm.FitCanvasToModelToolStripMenuItem.PerformClick()
                           End Sub)
        Dim xl, xr, yb, yt As Integer
        mdl.getXYMinMaxOfModel(xl, xr, yb, yt)
        Assert.Equal(CInt((xr - xl) * 1.25), CInt(mdl.modelVariables.CanvasWidth))
        Assert.Equal(CInt((xr - xl) * 0.125), xl)
    End Sub

    ''' <summary>The ribbon's display toggles set these flags; the drawn label follows them.</summary>
    <Fact>
    Public Sub PartLabelFollowsTheDisplayToggles()
        Dim prt As Part = NewModel().getPart("2")
        Dim info = GlbApplication.appInfo
        Dim name As String = GlbUtility.Util.getPartName(prt)
        info.isDrawPartNames = True : info.isDrawPartKeys = True
        Assert.Equal(name & " 2", GlbUtility.Util.getPartDisplayName(prt))
        info.isDrawPartNames = False
        Assert.Equal(" 2", GlbUtility.Util.getPartDisplayName(prt))
        info.isDrawPartKeys = False
        Assert.Equal("", GlbUtility.Util.getPartDisplayName(prt))
        info.isDrawPartNames = True : info.isDrawPartKeys = True
    End Sub

    <Fact>
    Public Sub ShowHideRibbonTogglesIt()
        Using host As New Form
            host.Controls.Add(frm.CtlRibbon1)
            host.Show()
            Dim shown As Boolean = frm.CtlRibbon1.Visible
            frm.ShowHideRibbonToolStripMenuItem.PerformClick()
            Assert.NotEqual(shown, frm.CtlRibbon1.Visible)
            frm.RibbonToolStripMenuItem.PerformClick()
            Assert.Equal(shown, frm.CtlRibbon1.Visible)
            frm.Controls.Add(frm.CtlRibbon1)
        End Using
    End Sub

    <Fact>
    Public Sub CollapsePanelShrinksToItsCaptionAndExpandsBack()
        Dim pnl As New ctlCollapse With {.Height = 120}
        Using host As New Form
            host.Controls.Add(pnl)
            host.Show()
            pnl.Button1.PerformClick()
            Assert.Equal(pnl.DocumentCaption.Height, pnl.Height)
            pnl.Button1.PerformClick()
            Assert.Equal(120, pnl.Height)
        End Using
    End Sub

    ''' <summary>With undo saving off no snapshot is taken, and turning it off deletes the undo files.</summary>
    <Fact>
    Public Sub TurningUndoSavingOffDeletesSnapshots()
        Dim mdl = NewModel()
        Dim undo1 As String = Path.Combine(dir, "m.undo1")
        GlbApplication.appInfo.isUndoSaved = True
        GlbUtility.Util.DoCmd("one", True)
        GlbUtility.Util.DoCmd("two", True)
        Assert.True(File.Exists(undo1))
        GlbApplication.appInfo.isUndoSaved = False
        GlbUndo.undo.DisableUndo()
        GlbUtility.Util.DoCmd("three", True)
        Assert.False(File.Exists(undo1))
        Assert.Empty(GlbUndo.undo.UndoStack)
        GlbApplication.appInfo.isUndoSaved = True
    End Sub

    ''' <summary>
    ''' The model wizard on a model holding part 35 and the InitialTemp expression: the engine page lists
    ''' the library's part types of the engines folder and replaces the part; value pages write back on
    ''' leaving their box; Next saves the model.
    ''' </summary>
    <Fact>
    Public Sub ModelWizardReplacesPartAndSetsValues()
        Dim mdl = NewModel()
        mdl.addPart(New Part("SetTemperature", 35))
        mdl.expressionInfos.Add(New GlbVariation.ExpressionInfo With {.name = "InitialTemp"})
        mdl.loadCases.Add(New GlbVariation.LoadCase With {.values = New List(Of String) From {"20"}})
        Dim engines As String = Path.Combine(GlbUtility.PART_PATH, "engines")
        Directory.CreateDirectory(engines)
        PartTypes.BaseTypeCreator.Create_FlowBar(Path.Combine(engines, "engine.adpt"), False)
        GlbLoadSave.ClearParts() : GlbLoadSave.LoadParts()

        Dim wiz As formWizardModel = ELBEVEL.My.MyProject.Forms.formWizardModel
        wiz.wizSteps.Clear()
        wiz.InitializeWizard()
        Dim page As wizReplacePart = wiz.wizSteps(1).ctrl
        page.LoadValues()
        Dim proto = Assert.Single(page.lstParts.Items.Cast(Of DynaComponentTypeProtoType))
        page.lstParts.SelectedItem = proto
        Assert.Equal(proto.id, mdl.getPartWGlobalKey("35").DP_Type.id)

        Dim temp As wizOneModelProp = wiz.wizSteps.First(Function(s) s.Name = "InitTemp").ctrl
        temp.LoadValues()
        Assert.Equal("20", temp.txtValue.Text)
        Dim fluid As wizOneCboModelProp = wiz.wizSteps.First(Function(s) s.Name = "Fluid").ctrl
        Using host As New Form
            host.Controls.AddRange({temp, fluid})
            host.Show()
            temp.txtValue.Focus() : temp.txtValue.Text = "35"
            fluid.cboValue.Focus() : fluid.cboValue.Text = "Oil"
            temp.txtValue.Focus()
        End Using
        Assert.Equal("35", mdl.loadCases(0).values(0))
        Assert.Equal("Oil", mdl.modelVariables.DefaultFluid)

        wiz.currentWizStep = wiz.wizSteps(0)
        wiz.NextStep()
        Assert.Same(wiz.wizSteps(1), wiz.currentWizStep)
        Assert.True(File.Exists(Path.Combine(dir, "m.adfl")))
    End Sub

    ''' <summary>
    ''' The model wizard on a saved model holding parts 35 and 37, the parts library not loaded and its
    ''' dock never shown: Next to the pump page lists the part types of the library's pumps folder, and a
    ''' choice replaces part 37.
    ''' </summary>
    <Fact>
    Public Sub ModelWizardPumpPageListsLibraryWithoutItsDock()
        Dim mdl = NewModel()
        mdl.addPart(New Part("SetTemperature", 35))
        mdl.addPart(New Part("SetTemperature", 37))
        GlbLoadSave.SaveModel(mdl.fileName, mdl)
        Dim pumps As String = Directory.CreateDirectory(Path.Combine(GlbUtility.PART_PATH, "pumps")).FullName
        PartTypes.BaseTypeCreator.Create_FlowBar(Path.Combine(pumps, "pump_A.adpt"), False)
        Dim pumpB = PartTypes.BaseTypeCreator.Create_FlowBar(Path.Combine(pumps, "pump_B.adpt"), False)
        ' No library loaded, as at the program's start.
        GlbLoadSave.ClearParts()

        Dim wiz As formWizardModel = ELBEVEL.My.MyProject.Forms.formWizardModel
        wiz.wizSteps.Clear()
        wiz.Show()
        ' What the wizard's Open runs after its file dialog.
        wiz.mdl = GlbLoadSave.OpenModel(mdl.fileName)
        wiz.NextButton.PerformClick()
        wiz.NextButton.PerformClick()
        Dim page As wizReplacePart = wiz.currentWizStep.ctrl
        Assert.Equal({"pump_A", "pump_B"}, page.lstParts.Items.Cast(Of DynaComponentTypeProtoType).Select(Function(p) p.Name).OrderBy(Function(n) n))
        page.lstParts.SelectedItem = page.lstParts.Items.Cast(Of DynaComponentTypeProtoType).First(Function(p) p.Name = "pump_B")
        Assert.Equal(pumpB.id, wiz.mdl.getPartWGlobalKey("37").DP_Type.id)
        wiz.Close()
    End Sub

    ''' <summary>The licence dialog's "I have a license" shows the find panel; "Free Version" closes it.</summary>
    <Fact>
    Public Sub LicenceDialogShowsFindPanelAndFreeVersionCloses()
        Dim dlg As New frmLicense("No license file")
        dlg.Show()
        Assert.False(dlg.pnlHaveLicense.Visible)
        dlg.btnIHaveLicense.PerformClick()
        Assert.True(dlg.pnlHaveLicense.Visible)
        dlg.btnFreeVersion.PerformClick()
        Assert.True(dlg.IsDisposed)
        Assert.False(File.Exists(GlbLicense.GetLicenseFileLocation()))
    End Sub

    ''' <summary>A middle click on a part's tab header in the complex part editor closes that tab and unregisters its editor.</summary>
    <Fact>
    Public Sub MiddleClickClosesSubPartTab()
        WithDockPanelShown(Sub()
                               frm.DockPanel1.FindForm().Width = 1200   ' every tab header in sight
                               frm.CreateComplexModelSaveAndInitialize(Path.Combine(dir, "cpx.adpt"))
                               Dim parts As Part() = {New Part("SetTemperature"), New Part("SetTemperature")}
                               For Each prt As Part In parts
                                   GlbUtility.Util.AddPart(prt)
                                   GlbUtility.Util.OpenRegularDefinition(prt, ctlRegularPart.TabOfControl.General, "")
                               Next
                               Dim tc As TabControl = GlbDocks.drawWindows.GetCmplxPrt("0").TabControl1
                               Dim n As Integer = tc.TabPages.Count
                               Dim rect As Drawing.Rectangle = tc.GetTabRect(n - 1)
                               Dim onEvent = GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                               onEvent.Invoke(tc, {New MouseEventArgs(MouseButtons.Middle, 1, rect.X + rect.Width \ 2, rect.Y + 2, 0)})
                               Assert.Equal(n - 1, tc.TabPages.Count)
                               Assert.Null(GlbDocks.drawWindows.GetRegPrt(parts(1).GlobalKey))
                               Assert.NotNull(GlbDocks.drawWindows.GetRegPrt(parts(0).GlobalKey))
                               GlbUndo.undo.savedSinceLastCmd = True
                               frm.CloseCurrent(False)
                               GlbUtility.Util.SwitchComponentMode(False)
                           End Sub)
    End Sub

    ''' <summary>Each command snapshots the model; Undo steps back a command at a time until no snapshot is
    ''' left, Redo steps forward until nothing is left to redo.</summary>
    <Fact>
    Public Sub UndoAndRedoStepThroughCommands()
        NewModel()
        GlbUndo.undo.Reset()
        GlbUtility.Util.DoCmd("two parts")
        For Each cmd In {"three", "four"}
            GlbUtility.Util.AddPart(New Part("SetTemperature"))
            GlbUtility.Util.DoCmd(cmd)
        Next
        Dim counts As New List(Of Integer)
        For i = 1 To 3 : GlbUndo.undo.UndoWithSerial(1) : counts.Add(GlbMain.CMod.parts.Count) : Next
        Assert.Empty(GlbUndo.undo.UndoStack)
        For i = 1 To 3 : GlbUndo.undo.RedoWithSerial() : counts.Add(GlbMain.CMod.parts.Count) : Next
        Assert.Equal({3, 2, 2, 3, 4, 4}, counts.ToArray())
        Assert.Equal("No commands to redo", frm.ToolStripStatusLabel1.Text)
    End Sub
End Class

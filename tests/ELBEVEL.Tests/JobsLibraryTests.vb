Imports System.Windows.Forms
Imports ELBEVEL
Imports ELBEVEL.GlbUtility
Imports ELBEVEL.GlbParts
Imports Creator = ELBEVEL.PartTypes.BaseTypeCreator

''' <summary>The parts library, part type creation, complex parts from ElectroFlo data and the part wizard.</summary>
Public Class JobsLibraryTests
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "jlib" & Guid.NewGuid.ToString("N"))
    Private ReadOnly frm As formSystemDisplay = StartProgram()

    Private Shared host As Form

    Public Sub New()
        Directory.CreateDirectory(dir)
        ' The dock panel shows in a form of the test, so that the docked panels' buttons click.
        If host Is Nothing Then
            host = New Form With {.Size = New Drawing.Size(1000, 800)}
            host.Controls.Add(frm.DockPanel1)
            host.Show()
        End If
        GlbUndo.undo.savedSinceLastCmd = True
    End Sub

    ''' <summary>Presses Return on the program's message boxes ("Complex Part created") while the test runs.</summary>
    Private Function AnswerBoxes() As Threading.CancellationTokenSource
        Dim stopIt As New Threading.CancellationTokenSource
        Dim t As New Threading.Thread(Sub()
                                          Do Until stopIt.IsCancellationRequested
                                              Threading.Thread.Sleep(300)
                                              If Xdo("search --onlyvisible --name ^ELBEVEL$") <> "" Then Xdo("key Return")
                                          Loop
                                      End Sub) With {.IsBackground = True}
        t.Start()
        Return stopIt
    End Function

    ''' <summary>A model of one ElectroFlo flow bar from an inlet, round a corner, to an outlet.</summary>
    Private Function Bar() As BCFlowBar.DBFlowbar
        Dim pts As New List(Of BCFlowBar.DBFlowbar.DBFBPoint)
        For Each xy In {({0, 0}), ({10, 0}), ({10, 5})}
            pts.Add(New BCFlowBar.DBFlowbar.DBFBPoint With {.id = pts.Count, .x = xy(0), .y = xy(1), .blnInOut = pts.Count <> 1, .ptName = "p" & pts.Count})
        Next
        Return New BCFlowBar.DBFlowbar With {.name = "bar1", .points = pts, .segments = New List(Of BCFlowBar.DBFlowbar.DBFBSeg) From {
            New BCFlowBar.DBFlowbar.DBFBSeg With {.segID = 0, .pt1ID = 0, .pt2ID = 1, .width = 1, .height = 1},
            New BCFlowBar.DBFlowbar.DBFBSeg With {.segID = 1, .pt1ID = 1, .pt2ID = 2, .width = 1, .height = 1}}}
    End Function

    Private Sub WriteXml(Of T)(ByVal file As String, ByVal obj As T)
        Using w As New StreamWriter(file)
            Call New Xml.Serialization.XmlSerializer(GetType(T)).Serialize(w, obj)
        End Using
    End Sub

    ''' <summary>The library lists the default parts, a folder node lists its parts by relative path.</summary>
    <Fact>
    Public Sub LibraryListsDefaultPartsByFolderAndReloads()
        frm.CreateDefaultPartsToolStripMenuItem.PerformClick()
        frm.ReloadPartsTreeToolStripMenuItem.PerformClick()
        Dim pnl = frm.pnlPartReps
        Dim defaultNode As TreeNode = pnl.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "default")
        pnl.SelectTreeNode(defaultNode)
        Dim paths = pnl.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text.Replace("/", "\")).ToList()
        Assert.Equal(6, paths.Count)
        Assert.Contains("default\flowbar.adpt", paths)
        ' A second file with a listed part's id is refused ("Unable to add part") and gets no item.
        Dim dup As String = Path.Combine(PART_PATH, "dup")
        Directory.CreateDirectory(dup)
        File.Copy(Path.Combine(PART_PATH, "default", "flowbar.adpt"), Path.Combine(dup, "flowbar.adpt"), True)
        Using boxes = AnswerBoxes()
            frm.ReloadPartsTreeToolStripMenuItem.PerformClick()
            boxes.Cancel()
        End Using
        Directory.Delete(dup, True)
        Assert.Single(pnl.ListView1.Items.Cast(Of ListViewItem), Function(i) i.SubItems(2).Text.Replace("/", "\").EndsWith("\flowbar.adpt"))
        frm.ReloadPartsTreeToolStripMenuItem.PerformClick()
        pnl.SelectTreeNode(defaultNode)
        pnl.FilterItemsByString("PORT")
        Assert.Equal(2, pnl.ListView1.Items.Count)
    End Sub

    ''' <summary>A created part type file is read back and becomes the type being edited.</summary>
    <Fact>
    Public Sub CreatedPartTypesOpenForEditing()
        For Each create As Func(Of String, DynaPartType) In New Func(Of String, DynaPartType)() {AddressOf Creator.Create_Resistance, AddressOf Creator.Create_HeatExchanger}
            Dim file As String = Path.Combine(dir, Guid.NewGuid.ToString("N") & ".adpt")
            Dim dpt As DynaPartType = create(file)
            GlbUndo.undo.savedSinceLastCmd = True
            frm.OpenPartType(file)
            Assert.Equal(dpt.id, CType(GlbMain.CurrDCT, DynaPartType).id)
        Next
    End Sub

    ''' <summary>A complex part from an ElectroFlo model, with the run's call: ElectroFlo exports the model, the complex part holds its bars and the model, and
    ''' the run's input for that model is taken out of the part.</summary>
    <Fact>
    Public Sub ComplexPartFromElectroFloModel()
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElectroFlo", "EFlodir", PthGUI.TrimEnd("\"c, "/"c) & "/")
        Dim eflo As String = Path.Combine(dir, "pipes.eflo"), aef As String = Path.Combine(dir, "pipes.aef"), cmp As String = Path.Combine(dir, "cmp.adpt")
        WriteXml(eflo, New BCFlowBar.EFloModel4ADFlo With {.EFlowBars = New List(Of BCFlowBar.DBFlowbar) From {Bar()}})
        ' The ribbon's CreateEFlowbarsXMLFile (WPF) starts the export this way.
        Shell(Util.GetElectroFloFolder() & "ElectroFlo.exe " & Chr(34) & eflo & Chr(34) & " adflo " & Chr(34) & aef & Chr(34), AppWinStyle.NormalFocus, True)
        Using boxes = AnswerBoxes()
            frm.CloseCurrent(False)
            Util.CreateComplexFromElectroFloModel(aef, cmp)
            boxes.Cancel()
        End Using
        Assert.Equal(1, GlbMain.CMod.modelVariables.IsComponent)
        Assert.Equal(eflo, GlbMain.CMod.complexDefinition.electrofloInfo.electrofloFileName)
        Assert.NotEmpty(GlbMain.CMod.parts)
        Dim inp As String = Path.Combine(dir, "run.inp")
        Util.OpenEFloModelInpFileFromADZip(cmp, "model.eflo", inp)
        Assert.Equal(File.ReadAllText(eflo), File.ReadAllText(inp))
    End Sub

    ''' <summary>After a complex part was closed, the bars of an EFlowBars file go into the new complex part.</summary>
    <Fact>
    Public Sub EFlowBarsIntoNewComplexPartAfterClosingOne()
        Dim xml As String = Path.Combine(dir, "bars.xml")
        WriteXml(xml, New BCFlowBar.EFlowBarInfo With {.EFlowBars = New List(Of BCFlowBar.DBFlowbar) From {Bar()}})
        Using boxes = AnswerBoxes()
            frm.CreateComplexModelSaveAndInitialize(Path.Combine(dir, "a.adpt"))
            GlbUndo.undo.savedSinceLastCmd = True
            frm.CloseCurrent(False)
            frm.CreateComplexModelSaveAndInitialize(Path.Combine(dir, "b.adpt"))
            Util.CreateComplexFromEFlowBars(xml)
            boxes.Cancel()
        End Using
        Assert.Equal(4, GlbMain.CMod.parts.Count)
    End Sub

    ''' <summary>The part wizard steps from the new component to Finish (icon page on the way); each Next saves it.</summary>
    <Fact>
    Public Sub PartWizardStepsToFinishAndSaves()
        Dim file As String = Path.Combine(dir, "wiz.adpt")
        Dim wiz = Global.ELBEVEL.My.MyProject.Forms.formWizardPart
        wiz.dpt = Creator.Create_FlowBar(file, True)
        wiz.Show()
        Dim seen As New List(Of String)
        IO.File.Delete(file)
        Do Until wiz.currentWizStep.Name = "Finish" OrElse seen.Count > 30
            wiz.NextButton.PerformClick()
            seen.Add(wiz.currentWizStep.ctrl.GetType.Name)
        Loop
        wiz.Close()
        Assert.Contains("wizPicture", seen)
        Assert.Equal(wiz.dpt.id, Util.LoadDPTFromFile(file).id)
    End Sub

    ''' <summary>Answers the windows that open next, in turn: types the text (a file dialog's name) if any, then Return.</summary>
    Private Sub Answer(ParamArray texts As String())
        Dim seen As New HashSet(Of String)(Xdo("search --onlyvisible --name .").Split(CChar(vbLf)))
        Dim t As New Threading.Thread(Sub()
                                          For Each text As String In texts
                                              Dim w As String = Nothing
                                              For i = 1 To 100
                                                  Threading.Thread.Sleep(300)
                                                  w = Xdo("search --onlyvisible --name .").Split(CChar(vbLf)).FirstOrDefault(Function(x) seen.Add(x))
                                                  If w IsNot Nothing Then Exit For
                                              Next
                                              Xdo("windowfocus " & w)
                                              If text <> "" Then Xdo("type --delay 10 '" & text & "'")
                                              Xdo("key Return")
                                          Next
                                      End Sub) With {.IsBackground = True}
        t.Start()
    End Sub

    ''' <summary>The library lists the default parts; selects the named one in the list.</summary>
    Private Function Library(ByVal name As String) As ctlPartLibraryPanelTree
        If Not GlbInterfaceSetup.iSetup.partTypes.Any(Function(t) t.Name = "flowbar") Then frm.CreateDefaultPartsToolStripMenuItem.PerformClick()
        frm.ReloadPartsTreeToolStripMenuItem.PerformClick()
        Dim pnl As ctlPartLibraryPanelTree = frm.pnlPartReps
        pnl.SelectTreeNode(pnl.TreeView1.Nodes(0))
        Dim h As IntPtr = pnl.ListView1.Handle ' the list keeps a selection only once it has its window
        For Each i As ListViewItem In pnl.ListView1.Items
            i.Selected = (i.Text = name)
        Next
        Return pnl
    End Function

    ''' <summary>Modify Part starts the program on the part file (this second instance then meets the licence check).</summary>
    <Fact>
    Public Sub ModifyPartStartsProgramOnPartFile()
        Dim pnl = Library("endpoint")
        Dim file As String = GlbInterfaceSetup.iSetup.getPartTypeProto(pnl.ListView1.SelectedItems(0).Name).FileName
        Dim before = Process.GetProcesses().Select(Function(p) p.Id).ToList()
        pnl.ModifyPartToolStripMenuItem.PerformClick()
        Threading.Thread.Sleep(3000)
        Dim child = Process.GetProcesses().Single(Function(p) Not before.Contains(p.Id) AndAlso IO.File.ReadAllText("/proc/" & p.Id & "/stat").Split(")"c)(1).Split(" "c)(2) = Process.GetCurrentProcess.Id.ToString)
        Dim args As String() = IO.File.ReadAllText("/proc/" & child.Id & "/cmdline").Split(ChrW(0))
        child.Kill()
        Assert.Equal({Path.Combine(Path.GetDirectoryName(GetType(formSystemDisplay).Assembly.Location), "ELBEVEL.exe"), file}, args.Skip(1).Take(2))
    End Sub

    ''' <summary>Copy writes the type under a new id to the chosen file; Delete of that copy removes it; with
    ''' nothing selected both do nothing.</summary>
    <Fact>
    Public Sub CopyThenDeletePartType()
        Dim pnl = Library("resistance")
        Dim src As DynaComponentTypeProtoType = GlbInterfaceSetup.iSetup.getPartTypeProto(pnl.ListView1.SelectedItems(0).Name)
        Dim copy As String = Path.Combine(PART_PATH, "copy1.adpt")
        Answer(copy)
        pnl.CopyToolStripMenuItem.PerformClick()
        Dim dpt As DynaPartType = Util.LoadDPTFromFile(copy)
        Assert.NotEqual(src.id, dpt.id)
        Assert.Equal(src.Name, dpt.name)
        Library("")
        pnl.CopyToolStripMenuItem.PerformClick()
        pnl.DeleteToolStripMenuItem.PerformClick()
        Assert.True(GlbInterfaceSetup.iSetup.partTypes.Any(Function(t) t.id = dpt.id))
        Dim n As Integer = pnl.ListView1.Items.Count
        For Each i As ListViewItem In pnl.ListView1.Items
            i.Selected = (i.Name = dpt.id)
        Next
        Answer("")
        pnl.DeleteToolStripMenuItem.PerformClick()
        Assert.False(File.Exists(copy))
        Assert.False(GlbInterfaceSetup.iSetup.partTypes.Any(Function(t) t.id = dpt.id))
        Assert.Equal(n - 1, pnl.ListView1.Items.Count)
    End Sub

    ''' <summary>Update Parts in Model makes new parts of the chosen type only, from the library's type.</summary>
    <Fact>
    Public Sub UpdatePartsInModelReplacesPartsOfThatType()
        Dim pnl = Library("endpoint")
        Dim key As String = pnl.ListView1.SelectedItems(0).Name
        GlbMain.NewModel()
        GlbDraw.currDraw.ClearDrawingWindow()
        frm.ShowFullModelWindow()
        For Each t In {"endpoint", "flowbar", "endpoint"}
            Part.CreateNewPart(100 + 150 * GlbMain.CMod.parts.Count, 100, GlbInterfaceSetup.iSetup.partTypes.First(Function(p) p.Name = t).id)
        Next
        Dim old As List(Of Part) = GlbMain.CMod.getDeepParts(True)
        Answer("", "")
        pnl.UpdatePartsInModelToolStripMenuItem.PerformClick()
        Dim now As List(Of Part) = GlbMain.CMod.getDeepParts(True)
        Assert.Equal(3, now.Count)
        Assert.Equal({True, False, True}, old.Select(Function(p) Not now.Contains(p)))
        Assert.Equal(old.Select(Function(p) p.Key).OrderBy(Function(k) k), now.Select(Function(p) p.Key).OrderBy(Function(k) k))
    End Sub

    ''' <summary>A type made from the selected part, as is and with user props folded into solver props.</summary>
    <Fact>
    Public Sub PartTypeFromSelectedPart()
        Library("")
        GlbMain.NewModel()
        GlbDraw.currDraw.ClearDrawingWindow()
        frm.ShowFullModelWindow()
        Part.CreateNewPart(100, 100, GlbInterfaceSetup.iSetup.partTypes.First(Function(p) p.Name = "resistance").id)
        Dim prt As Part = GlbMain.CMod.parts.Single()
        Dim asIs As String = Path.Combine(dir, "asis.adpt"), folded As String = Path.Combine(dir, "folded.adpt")
        Answer("")
        frm.LeaveAsIsToolStripMenuItem.PerformClick()
        GlbDraw.currDraw.partSelected = prt
        prt.DP_Type.userProps.Single(Function(u) u.name = "Resistance").value = "5"
        Answer(asIs, "", folded, "")
        frm.LeaveAsIsToolStripMenuItem.PerformClick()
        frm.UserPropsToSolverPropsToolStripMenuItem.PerformClick()
        Dim a As DynaPartType = Util.LoadDPTFromFile(asIs), f As DynaPartType = Util.LoadDPTFromFile(folded)
        Assert.Equal({"resistance-copy", "Resistance"}, {a.name, a.solverProps(1).expression})
        Assert.NotEqual(prt.DP_Type.id, a.id)
        Assert.Equal({"resistance-copy", "5"}, {f.name, f.solverProps(1).expression})
        Assert.DoesNotContain(f.userProps, Function(u) u.name = "Resistance")
    End Sub

    ''' <summary>The General tab's Modify takes name and line ends into the type (a non-number is refused), a number for a
    ''' solver prop drops its user prop, Save writes it.</summary>
    <Fact>
    Public Sub EditRegularTypeAndSave()
        Dim file As String = Path.Combine(dir, "res.adpt")
        Creator.Create_Resistance(file)
        GlbUndo.undo.savedSinceLastCmd = True
        frm.OpenPartType(file)
        Dim gen As ctlPartGeneral = GlbDocks.drawWindows.regPartCtls("0").CtlPartGeneral1
        gen.txtName.Text = "R2"
        gen.txtXmax.Text = "x"
        Answer("")
        gen.btnModifyGeneral.PerformClick()
        gen.txtXmax.Text = "60"
        gen.btnModifyGeneral.PerformClick()
        Dim rp As ctlRegularPart = GlbDocks.drawWindows.regPartCtls("0")
        rp.TabControl1.SelectedTab = rp.tabSolverProps
        With rp.CtlSolverProps1
            .lboxSolverProps.SelectedIndex = 1
            .txtSolverProp.Text = "5"
            Answer("")
            .btnModifySprop.PerformClick()
        End With
        frm.SaveToolStripMenuItem.PerformClick()
        Dim dpt As DynaPartType = Util.LoadDPTFromFile(file)
        Assert.Equal("R2", dpt.name)
        Assert.Equal(60, CType(dpt.graphicRep, Part.GraphicalLine).x2Loc)
        Assert.Equal("5", dpt.solverProps(1).expression)
        Assert.DoesNotContain(dpt.userProps, Function(u) u.name = "Resistance")
    End Sub

    ''' <summary>In a new complex part two flow ports and a thermal port become the type's ports; their panels rename them
    ''' (its general tab names the type), and saving writes both.</summary>
    <Fact>
    Public Sub ComplexPartWithFlowPortsSaved()
        Creator.Create_FlowPort(Path.Combine(PART_PATH, "fport.adpt"))
        Creator.Create_ThermalPort(Path.Combine(PART_PATH, "tport.adpt"))
        Library("")
        Dim file As String = Path.Combine(dir, "cmp.adpt")
        GlbUndo.undo.savedSinceLastCmd = True
        frm.CloseCurrent(False)
        frm.CreateComplexModelSaveAndInitialize(file)
        Dim cmp As ctlComplexPart = GlbDocks.drawWindows.cmplxPartCtls("0")
        For Each t In {"fport", "fport", "tport"}
            Part.CreateNewPart(100 + 150 * GlbMain.CMod.parts.Count, 100, GlbInterfaceSetup.iSetup.partTypes.First(Function(p) p.Name = t).id)
        Next
        GlbMain.CMod.parts(1).ShowForm()
        Dim fp As ctlFlowPort = GlbDocks.DockManager.UserPropsDockCont.Controls.OfType(Of ctlFlowPort).Single()
        fp.txtName.Text = "out2"
        fp.btnApply.PerformClick()
        GlbMain.CMod.parts(2).ShowForm()
        Dim tp As ctlThermalPort = GlbDocks.DockManager.UserPropsDockCont.Controls.OfType(Of ctlThermalPort).Single()
        tp.txtName.Text = "wall"
        tp.btnApply.PerformClick()
        cmp.TabControl1.SelectedTab = cmp.tabGeneral
        cmp.CtlPartGeneral1.txtName.Text = "Cmp2"
        cmp.CtlPartGeneral1.btnModifyGeneral.PerformClick()
        frm.SaveToolStripMenuItem.PerformClick()
        Dim saved As DynaPartType = Util.LoadDPTFromFile(file)
        Assert.Equal("Cmp2", saved.name)
        Assert.Equal({"out2", "wall"}, saved.lstPorts.Skip(1).Select(Function(p) p.displayName))
        Assert.Equal({False, False, True}, saved.lstPorts.Select(Function(p) p.isThermal))
    End Sub

    ''' <summary>User Props and Form Layout, and the part's properties form: a text box with a unit and a list box with two items are added (a name with
    ''' a space and a frame without a name are refused), the text box goes into a frame hidden while the list gives 0; the saved
    ''' type comes back so, and its part's properties form hides that frame until the list gives 1.</summary>
    <Fact>
    Public Sub UserPropsAndFormLayoutToPartForm()
        Dim file As String = Path.Combine(PART_PATH, "resup.adpt")
        Creator.Create_Resistance(file)
        GlbUndo.undo.savedSinceLastCmd = True
        frm.OpenPartType(file)
        Dim rp As ctlRegularPart = GlbDocks.drawWindows.regPartCtls("0")
        rp.TabControl1.SelectedTab = rp.tabProps
        With rp.CtlUserProps1
            .btnCtlAdd.PerformClick()
            .lboxPartControls.SelectedIndex = 2
            .txtFormControlName.Text = "Len"
            .txtFormItemLabel.Text = "Length"
            .cboUnitType.SelectedItem = "Length"
            .txtFormTxtValue.Text = "2"
            .btnModifyFormControlName.PerformClick()
            .btnCtlAdd.PerformClick()
            .lboxPartControls.SelectedIndex = 3
            .rdbListBox.PerformClick()
            .btnAddLboxItem.PerformClick()
            .btnAddLboxItem.PerformClick()
            For i = 0 To 1
                .lboxFormControlItems.SelectedIndex = i
                .txtFormItemText.Text = {"Off", "On"}(i)
                .txtFormItemValue.Text = CStr(i)
                If i = 1 Then Answer("")
                .txtFormControlName.Text = {"Mode", "Mo de"}(i)
                .btnModifyFormControlName.PerformClick()
            Next
        End With
        rp.TabControl1.SelectedTab = rp.tabLayout
        With rp.CtlFormLayout1
            .btnSetFormLayout.PerformClick()
            .getNd("Len").Checked = True
            Answer("")
            .btnAddToFrame.PerformClick()
            .txtFrameName.Text = "Geo"
            .btnAddToFrame.PerformClick()
            .lboxFrames.SelectedIndex = 0
            .txtDependent.Text = "Mode"
            .btnModifyFrame.PerformClick()
        End With
        frm.SaveToolStripMenuItem.PerformClick()
        Dim dpt As DynaPartType = Util.LoadDPTFromFile(file)
        Dim lay As GlbForms.FormLayout = dpt.adsimForm.frmLayout
        Assert.Equal("Length", Util.getUPropFromList("Len", dpt.userProps).unitType)
        Assert.Equal({"Off", "On"}, dpt.adsimForm.GetPartControl("Mode").adDrop.items.Select(Function(c) c.text))
        Assert.Equal("Geo Mode 0", String.Join(" ", lay.frames.Select(Function(g) g.name & " " & g.dependent & " " & g.dependentValue)))
        Assert.Equal("Frame.Geo", lay.getSNd("Len").parent.str)
        Library("")
        GlbMain.NewModel()
        GlbDraw.currDraw.ClearDrawingWindow()
        frm.ShowFullModelWindow()
        Part.CreateNewPart(100, 100, dpt.id)
        GlbMain.CMod.parts.Single().ShowForm()
        Dim geo As ctlCollapse = GlbDocks.DockManager.UserPropsDockCont.Controls.OfType(Of ctlCollapse).Single()
        Dim form As GlbForms.ADSimFormProps = GlbMain.CMod.parts.Single().DP_Type.adsimForm
        Assert.Same(geo, form.GetPartControl("Len").adText.txt.Parent)
        Assert.False(geo.Visible)
        form.GetPartControl("Mode").adDrop.getCbo.SelectedIndex = 1
        Assert.True(geo.Visible)
        Answer("")   ' "Values changed will not be saved. Is this OK?": Yes
        GlbDocks.DockManager.UserPropsDockCont.Close()
    End Sub

End Class

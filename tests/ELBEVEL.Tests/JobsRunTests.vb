Imports System.Reflection
Imports System.Windows.Forms
Imports ELBEVEL
Imports ELBEVEL.GlbParts
Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' Sensors, tasks, runs and results as a user starts them: menu items, panel buttons and the canvas
''' handlers, on the never-shown main form whose dock panel is shown in a window of the test, so docked
''' panels load. Message boxes are answered (and kept) by a timer that runs inside their modal loop.
''' </summary>
Public Class JobsRunTests
    ''' <summary>
    ''' The main form is obtained when the field initialises, once for each test instance; it stays
    ''' hidden, and Shown lends its dock panel to a visible host.
    ''' </summary>
    Private ReadOnly frm As formSystemDisplay = StartProgram()
    ''' <summary>
    ''' dir is set by TwoBars and used by Solve and Files, so those two helpers must run after
    ''' TwoBars.
    ''' </summary>
    Private dir As String
    Private ReadOnly msgs As New List(Of String)
    ''' <summary>
    ''' Every message box is answered with this reply; tests that need "No" set it before Shown and
    ''' may change it while the job runs.
    ''' </summary>
    Private reply As DialogResult = DialogResult.Yes
    ''' <summary>
    ''' When fileDlg is set, the next tick that finds its window open types dlgFile into it and
    ''' confirms it, and then clears fileDlg so the answer is given only once.
    ''' </summary>
    Private fileDlg As FileDialog, dlgFile As String

    ''' <summary>Answers the open message box (or the file dialog named in fileDlg) and keeps its text.</summary>
    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        ' Reads a private instance field by name through reflection, for both the message box form
        ' and the file dialog.
        Dim fld = Function(t As Type, o As Object, n As String) t.GetField(n, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
        For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso x.GetType().Name = "MessageBoxForm").ToList()
            msgs.Add(fld(f.GetType(), f, "msgbox_text"))
            f.DialogResult = reply
        Next
        ' The dialog's private form, file name box and open button are reached through reflection;
        ' nothing is typed until that form is visible.
        If fileDlg IsNot Nothing AndAlso CType(fld(GetType(FileDialog), fileDlg, "form"), Form).Visible Then
            CType(fld(GetType(FileDialog), fileDlg, "fileNameComboBox"), ComboBox).Text = dlgFile
            CType(fld(GetType(FileDialog), fileDlg, "openSaveButton"), Button).PerformClick()
            fileDlg = Nothing
        End If
    End Sub

    ''' <summary>Runs the job with the dock panel shown and message boxes answered, then gives the panel back.</summary>
    Private Sub Shown(ByVal job As Action)
        Using host As New Form, tmr As New Timer With {.Interval = 100}
            AddHandler tmr.Tick, AddressOf Answer
            ' The docks present before the job are recorded first, so NewDocks can report the ones
            ' the job opened.
            oldDocks = frm.DockPanel1.Contents.Cast(Of DockContent).ToArray()
            host.Controls.Add(frm.DockPanel1)
            host.Show()
            tmr.Start()
            Try
                job()
            Finally
                ' The panel is handed back in Finally, so disposing the host never disposes frm's
                ' dock panel, even when an assertion fails.
                frm.Controls.Add(frm.DockPanel1)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Pumps the message loop with DoEvents, so timer ticks, dock loading and completion callbacks
    ''' can run, and checks the condition every 20 ms until it holds or ms passes; the loop checks
    ''' at least once.
    ''' </summary>
    Private Shared Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal ms As Integer = 300) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If cond() Then Return True
            Threading.Thread.Sleep(20)
        Loop While sw.ElapsedMilliseconds < ms
        Return False
    End Function

    ''' <summary>The docks opened since the job began (Shown), in the order they opened.</summary>
    Private Function NewDocks() As DockContent()
        ' A condition that never holds makes this simply pump messages for the default 300 ms, so
        ' docks that are still opening settle first.
        WaitFor(Function() False)
        ' Except keeps the order of the panel's current contents and drops any dock that was
        ' already open when Shown began.
        Return frm.DockPanel1.Contents.Cast(Of DockContent).Except(oldDocks).ToArray()
    End Function
    Private oldDocks As DockContent()

    Private Function LastPanel(Of T As Control)() As T
        ' Only the direct child controls of each new dock are searched, and Last throws when no
        ' new dock holds a control of type T.
        Return NewDocks().SelectMany(Function(d) d.Controls.OfType(Of T)).Last()
    End Function

    Private Shared Sub SetVals(ByVal prt As Part, ByVal ParamArray nameVals As String())
        ' The arguments are read as name/value pairs, so an odd count would index past the end.
        For i As Integer = 0 To nameVals.Length - 1 Step 2
            prt.setUserPropVal(nameVals(i), nameVals(i + 1))
        Next
    End Sub

    ''' <summary>A new saved model as NewModelPrompt leaves it: end point - bar - bar - end point, a sensor on the first bar.</summary>
    Private Function TwoBars() As Part()
        ' A fresh temp folder for each model keeps inputs, outputs and reports from different
        ' tests apart.
        dir = Path.Combine(Path.GetTempPath(), "runjobs" & Guid.NewGuid.ToString("N")).Replace("/", "\")
        Directory.CreateDirectory(dir)
        GlbMain.NewModel()
        GlbMain.CMod.fileName = dir & "\m.adfl"
        ' The full model window is shown so canvas handlers such as GlbDraw.currDraw have a
        ' drawing to work on.
        frm.ShowFullModelWindow()
        Dim fbT As DynaPartType = PartTypes.BaseTypeCreator.Create_FlowBar(dir & "\flowbar.adpt", False)
        Dim epT As DynaPartType = PartTypes.BaseTypeCreator.Create_Endpoint(dir & "\endpoint.adpt")
        Dim p As Part() = {New Part(epT), New Part(fbT), New Part(fbT), New Part(epT)}
        For i As Integer = 0 To 3
            Util.AddPart(p(i))
            If i > 0 Then
                ' Each link gets its own node at (0, 0), which joins the previous part's last
                ' connection point to the current part's first.
                Dim nd As New GlbConnections.FlowCnxNode(0, 0)
                Util.CreateConnection(nd, p(i - 1).lstFlowCnxPts(p(i - 1).lstFlowCnxPts.Count - 1))
                Util.CreateConnection(nd, p(i).lstFlowCnxPts(0))
            End If
        Next
        ' The inlet end point is set to 2 and the outlet to 1, so flow runs from p(0) to p(3).
        SetVals(p(0), "Pressure", "2", "Temperature", "40")
        SetVals(p(3), "Pressure", "1")
        ' The two bars are given different fluid temperatures, 40 and 35.5, so later assertions
        ' can tell their results apart.
        SetVals(p(1), "Temperature_Fluid", "40", "Number_of_Nodes", "5", "Cross_Section_Area", "0.01")
        SetVals(p(2), "Temperature_Fluid", "35.5", "Number_of_Nodes", "5", "Cross_Section_Area", "0.01")
        ' Sensor s1 watches the temperature of the first bar, p(1).
        GlbMain.CMod.sensors.Add(New GlbSensor.Sensor("s1", GlbSensor.Sensor.SensorType.Temp, GlbSensor.Sensor.SensorObjType.FlowBar, p(1).GlobalKey, 1))
        GlbMain.CMod.modelVariables.TimeEnd = 10
        Return p
    End Function

    ''' <summary>The model's input written, solved and read back, as after a finished run; no result shown yet.</summary>
    Private Sub Solve()
        Dim inp As String = dir & "\m.inp"
        ' The input file's name is registered before the file is written, then the file is solved
        ' and read back into the model.
        GlbRun.clsInput.Create_FName(inp, "\")
        Call New GlbRun.clsInput().Create_Input_File(inp, Nothing, False)
        RunSolver(inp)
        GlbMain.CMod.results = ReadBack(inp)
        ' The result mode is reset after reading, so no result colouring is active until a test
        ' chooses one.
        GlbResults.Result.ResultMode = GlbResults.EnumResultMode.None
    End Sub

    Private Function Files(ByVal pattern As String) As String()
        ' The folder is given with forward slashes, and only the file names are returned, sorted,
        ' so they can be compared with fixed arrays.
        Return Directory.GetFiles(dir.Replace("\", "/"), pattern).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
    End Function

    ' Set Sensor Pt for the selection (flow bars only) and the canvas "Add Sensor" panel.
    <Fact>
    Public Sub SensorsForSelectedFlowBarsAndFromTheCanvas()
        Shown(Sub()
                  Dim p As Part() = TwoBars()
                  ' The sensor that TwoBars added is removed so that only sensors created by this
                  ' test are counted.
                  GlbMain.CMod.sensors.Clear()
                  ' An end point and a flow bar are selected together; only the bar is expected to
                  ' get a sensor, named flowbar_3.
                  GlbDraw.currDraw.lstPartsSelected.AddRange({p(0), p(2)})
                  frm.SetSensorForSelectedPartsToolStripMenuItem.PerformClick()
                  Assert.Equal({"flowbar_3"}, GlbMain.CMod.sensors.Select(Function(s) s.name))
                  ' The refusal message names the end point's part type as its integer value.
                  Assert.Equal("Sensor Type not enabled for <" & CInt(p(0).pType) & ">", msgs.Single())

                  GlbDraw.currDraw.partSelected = p(1)
                  GlbMain.DrawWindow.AddSensorToolStripMenuItem.PerformClick()
                  Dim pnl As ctlSensors = LastPanel(Of ctlSensors)()
                  ' The Add Sensor panel is expected to propose a name from the part and its key,
                  ' here "flowbar_2" and "2".
                  Assert.Equal({"flowbar_2", "2"}, {pnl.txtName.Text, pnl.txtGlbPartKey.Text})
                  pnl.btnApply.PerformClick()
                  Assert.Equal(GlbSensor.Sensor.SensorObjType.FlowBar, GlbMain.CMod.sensors.Last().sensObjType)
                  Assert.Equal("2", GlbMain.CMod.sensors.Last().objectGlbPartKey)
              End Sub)
    End Sub

    ' Sensor Functions opens with the selected part's key; a function needs a part key.
    <Fact>
    Public Sub SensorFunctionOfTheSelectedPart()
        Shown(Sub()
                  Dim p As Part() = TwoBars()
                  GlbDraw.currDraw.partSelected = p(2)
                  frm.SensorFunctionsToolStripMenuItem.PerformClick()
                  Dim pnl As ctlSensorFuncs = LastPanel(Of ctlSensorFuncs)()
                  Assert.Equal(p(2).GlobalKey, pnl.txtGlbPartKey.Text)
                  pnl.txtName.Text = "f1"
                  pnl.txtExpression.Text = "Temperature_Fluid*2"
                  pnl.btnApply.PerformClick()
                  ' A second Apply with key "0" is expected to be refused, leaving exactly one
                  ' sensor function.
                  pnl.txtGlbPartKey.Text = "0"
                  pnl.btnApply.PerformClick()
                  Dim sf As GlbSensor.SensorFunction = GlbMain.CMod.sensorFunctions.Single()
                  Assert.Equal({"f1", p(2).GlobalKey, "Temperature_Fluid*2"}, {sf.name, sf.partKey, sf.expression})
                  Assert.StartsWith("Please specify a non-complex reference part.", msgs.Single())
              End Sub)
    End Sub

    ' Add Task, the task list, Go To Task (the part's general tab), Completed and Delete.
    <Fact>
    Public Sub TaskAddedListedOpenedCompletedAndDeleted()
        Shown(Sub()
                  Dim p As Part() = TwoBars()
                  frm.AddTaskToolStripMenuItem.PerformClick()
                  Dim tsk As ctlTask = LastPanel(Of ctlTask)()
                  tsk.txtName.Text = "check bar"
                  tsk.txtPartKey.Text = p(1).GlobalKey
                  tsk.txtPriority.Text = "2"
                  ' The combo items are expected to follow the enum's order, so the enum value
                  ' works as the index.
                  tsk.cboTaskType.SelectedIndex = GlbTasks.UserTask.UserTaskType.PartGeneral
                  tsk.btnApply.PerformClick()
                  frm.ShowTasksToolStripMenuItem.PerformClick()
                  Dim lst As ctlTaskListview = GlbMain.TaskWindow
                  Dim row As ListViewItem = lst.ListView1.Items.Cast(Of ListViewItem).Single()
                  ' The row's columns hold the task's index, name, priority, completion flag, an
                  ' empty column, the part key and the task type.
                  Assert.Equal({"0", "check bar", "2", "False", "", "2", "PartGeneral"}, row.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray())
                  row.Selected = True
                  lst.btnGoToTask.PerformClick()
                  ' Going to a PartGeneral task opens the part's own dock, titled after its type,
                  ' "flowbar".
                  Assert.Contains(NewDocks(), Function(d) d.Text = "flowbar")
                  lst.btnCompleted.PerformClick()
                  Assert.True(GlbMain.CMod.tasks.Single().isCompleted)
                  lst.ListView1.Items(0).Selected = True
                  ' The row is selected again before Delete, because the Completed action may have
                  ' reloaded the list.
                  lst.btnDelete.PerformClick()
                  Assert.Empty(GlbMain.CMod.tasks)
                  Assert.Equal(0, lst.ListView1.Items.Count)
                  Assert.Empty(msgs)
              End Sub)
    End Sub

    ' The quick run's path: input, errors list, still run?, Solver Manager, view results?
    <Fact>
    Public Sub QuickRunListsErrorsRunsAndShowsResults()
        Shown(Sub()
                  Dim p As Part() = TwoBars()
                  GlbResults.Result.ResultMode = GlbResults.EnumResultMode.None
                  ' This starts the quick run, which writes the input and then runs the solver;
                  ' completion is detected by polling for results.
                  GlbRun.CreateFNameInpAndRun(dir & "\m.inp", Nothing, True, "", False, False, "")
                  ' The solver can take a long time, so the wait runs up to 20 s while WaitFor
                  ' keeps the message boxes answered.
                  Assert.True(WaitFor(Function() GlbMain.CMod.results IsNot Nothing, 20000))
                  ' No fluid is set in TwoBars, so the error list is expected to warn about it
                  ' while the run still goes ahead.
                  Assert.Contains(GlbMain.ErrWarnWindow.ListView1.Items.Cast(Of ListViewItem), Function(i) i.SubItems(1).Text.StartsWith("Fluid not set in loop"))
                  ' The reply stays Yes, which answers "still run?" and then "view results?", so
                  ' results are loaded and the temperature mode is chosen.
                  Assert.StartsWith("There were errors encountered", msgs(0))
                  Assert.StartsWith("The solver has finished and created results.", msgs(1))
                  ' Node index 2 of each bar is expected to carry the bar's set fluid temperature,
                  ' 40 and 35.5.
                  Assert.Equal({40.0F, 35.5F}, GlbMain.CMod.results.flowbarResults.Select(Function(f) f.temp(2)))
                  Assert.Equal(GlbResults.EnumResultMode.Temperature, GlbResults.Result.ResultMode)
                  ' The sensor on the first bar is expected to record that bar's temperature, 40.
                  Assert.Equal({40.0F}, GlbMain.CMod.sensors(0).sensResult)
              End Sub)
    End Sub

    ' An input file run as it is (the Run dialog's advanced run); declining "view results?" keeps the model without results.
    <Fact>
    Public Sub GivenInputRunsAndDecliningToViewLeavesNoResults()
        ' Replying No to "view results?" should leave the model with no results.
        reply = DialogResult.No
        Shown(Sub()
                  TwoBars()
                  ' two.inp is copied from the test's Data folder into the model folder, so its
                  ' output is written there too.
                  File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "two.inp"), dir.Replace("\", "/") & "/two.inp")
                  Using run As New frmRun
                      run.Show()
                      run.chkAdvanced.Checked = True
                      run.txtInputRunLocation.Text = dir & "\two.inp"
                      run.btnRunAdvanced.PerformClick()
                      ' Completion is detected by the first message box appearing, which the tick
                      ' answers with No.
                      Assert.True(WaitFor(Function() msgs.Count > 0, 20000))
                  End Using
                  Assert.StartsWith("The solver has finished and created results.", msgs.Single())
                  Assert.True(File.Exists(dir & "\two.OUT"))
                  Assert.Null(GlbMain.CMod.results)
              End Sub)
    End Sub

    ' The Run dialog with a swept load case, the sweep's sensor summary, and Create Run Input.
    <Fact>
    Public Sub RunDialogSweepsLoadCaseAndCreatesEachInput()
        Shown(Sub()
                  Dim p As Part() = TwoBars()
                  ' Pin becomes a model variable, and the end point's pressure is set from it.
                  GlbMain.CMod.expressionInfos.Add(New GlbVariation.ExpressionInfo("Pin", GlbVariation.ExpressionInfo.ExpressionType.Basic))
                  ' The sweep from 2 to 4 with 1 intermediate step is expected to give three
                  ' cases, with Pin = 2, 3 and 4.
                  GlbMain.CMod.loadCases.Add(New GlbVariation.LoadCase With {.name = "lc", .values = New List(Of String) From {"$PARA#2#4#1"}})
                  SetVals(p(0), "Pressure", "Pin")
                  Using run As New frmRun
                      run.Show()
                      run.btnRun.PerformClick()
                      Assert.True(WaitFor(Function() GlbMain.CMod.results IsNot Nothing, 30000))
                      ' The results kept are those of the last case: 4 atm = 4 × 101325 = 405300
                      ' Pa.
                      Assert.Equal(405300.0F, GlbMain.CMod.results.endpointResults(0).pressure)   ' the last case: 4 atm
                      ' The sensor summary has a header row, then one row per case with Pin and
                      ' s1's value, each field followed by a tab.
                      Assert.Equal({"Load Case Name" & vbTab & "Pin" & vbTab & "s1 (Celsius)" & vbTab, "lc_1_Pin1" & vbTab & "2" & vbTab & "40" & vbTab,
                                    "lc_2_Pin2" & vbTab & "3" & vbTab & "40" & vbTab, "lc_3_Pin3" & vbTab & "4" & vbTab & "40" & vbTab},
                                   File.ReadAllLines(dir & "\m_1.sens.xls"))

                      ' The earlier inputs are deleted so the listing afterwards shows only files
                      ' made by Create Run Input.
                      For Each f As String In Files("*.inp") : File.Delete(dir & "\" & f) : Next
                      ' The dialog is shown again so its buttons can be clicked a second time.
                      run.Show()
                      run.chkAdvanced.Checked = True
                      run.btnInput.PerformClick()
                      ' One input is written for each expanded case, named after the model and the
                      ' case.
                      Assert.Equal({"m_lc_1_Pin1.inp", "m_lc_2_Pin2.inp", "m_lc_3_Pin3.inp"}, Files("*.inp"))
                      Assert.Contains("405300", File.ReadAllText(dir & "\m_lc_3_Pin3.inp"))
                  End Using
              End Sub)
    End Sub

    ' Show Results reads the chosen .OUT; the model's own read says when there is none.
    <Fact>
    Public Sub ShowResultsReadsTheChosenFile()
        Shown(Sub()
                  TwoBars()
                  Solve()
                  ' Results are cleared, so anything present afterwards must have been read by
                  ' Show Results.
                  GlbMain.CMod.results = Nothing
                  ' A session that has shown no colour key yet, with a graph open beside the model.
                  If GlbMain.GetColorKey().dck IsNot Nothing Then GlbMain.GetColorKey().dck.Close()
                  GlbResults.lstSpectrumColors.Clear()
                  ' A sensor graph is opened beside the model, and the full model window is
                  ' brought back before the read.
                  frm.PlotSensorResultsToolStripMenuItem.PerformClick()
                  frm.ShowFullModelWindow()
                  ' The tick answers the results file dialog with m.OUT, written by Solve.
                  fileDlg = frm.OpenFileDialogResult
                  dlgFile = (dir & "\m.OUT").Replace("\", "/")
                  frm.ShowResultsToolStripMenuItem.PerformClick()
                  ' The chosen file is expected to yield 2 flow bar results and 3 end point
                  ' results.
                  Assert.Equal({2, 3}, {GlbMain.CMod.results.flowbarResults.Count, GlbMain.CMod.results.endpointResults.Count})
                  GlbMain.CMod.fileName = dir & "\other.adfl"
                  ' Reading the model's own results looks for an .OUT file beside the renamed
                  ' model; none exists, so the test expects a message.
                  GlbMain.CMod.ReadResults(False)
                  Assert.Equal("No results found < " & dir & "\other.OUT >.", msgs.Single())
              End Sub)
    End Sub

    ' Each result mode sets the colour key to the results' range; a user range is put in order.
    <Fact>
    Public Sub ResultModesSetTheColourKeyRange()
        Shown(Sub()
                  TwoBars()
                  Solve()
                  Dim key As ctlColorKey = GlbMain.GetColorKey()
                  For Each m In {GlbResults.EnumResultMode.Temperature, GlbResults.EnumResultMode.Pressure}
                      GlbResults.Result.ResultMode = m
                      ' The spectrum is set and the drawing redrawn for each mode before the key's
                      ' range is checked against that mode's minimum and maximum.
                      GlbResults.SetSpectrum()
                      GlbDraw.currDraw.draw_objects()
                      Dim r As GlbResults.Result = GlbMain.CMod.results
                      Assert.Equal(If(m = GlbResults.EnumResultMode.Pressure, {r.getMinPress(), r.getMaxPress()}, {r.getMinTemp(), r.getMaxTemp()}), {key.MinFringe, key.MaxFringe})
                  Next
                  ' The key starts on the model range, which the loop relied on.
                  Assert.True(key.rdbModel.Checked)
                  key.rdbUser.Checked = True
                  ' The user range is entered reversed, 50 and then 10, and is expected to be
                  ' stored as 10 to 50.
                  key.txtMin.Text = "50"
                  key.txtMax.Text = "10"
                  key.btnApply.PerformClick()
                  Assert.Equal({10.0F, 50.0F}, {key.MinFringe, key.MaxFringe})
                  ' The spectrum list is expected to hold 64 colours after Apply.
                  Assert.Equal(64, GlbResults.lstSpectrumColors.Count)
                  Assert.Empty(msgs)
              End Sub)
    End Sub

    ' Sensor graphs of the results, filtered in the Sensor Selection panel; the empty plot.
    <Fact>
    Public Sub SensorGraphShowsSensorAndFilterHidesIt()
        Shown(Sub()
                  TwoBars()
                  Solve()
                  frm.ShowSensorGraphsToolStripMenuItem.PerformClick()
                  Dim grph As ctlGraphSensor = LastPanel(Of ctlGraphSensor)()
                  ' The graph is expected to draw a single curve, with one point per sensor and
                  ' the TMax and TMin points after it.
                  Dim bars As ZedGraph.CurveItem = grph.ZedGraphControl1.GraphPane.CurveList.Single()
                  Assert.Equal("Temperature Sensors", grph.ZedGraphControl1.GraphPane.Title.Text)
                  Assert.Equal(3, bars.Points.Count)     ' s1, TMax, TMin
                  Assert.Equal(40.0, bars.Points(0).Y)

                  ' LinkLabel has no PerformClick, so its protected OnLinkClicked is called
                  ' through reflection with the first link.
                  grph.llblFilterSensors.GetType().GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grph.llblFilterSensors, {New LinkLabelLinkClickedEventArgs(grph.llblFilterSensors.Links(0))})
                  Dim sel As ctlSensorSelection = LastPanel(Of ctlSensorSelection)()
                  Assert.Equal({"s1"}, sel.chklboxSensors.Items.Cast(Of Object).Select(Function(o) o.ToString()))
                  sel.btnUncheckAll.PerformClick()
                  ' Unchecking all sensors is expected to hide s1 in the model and to leave only
                  ' the TMax and TMin points on the graph.
                  Assert.True(GlbMain.CMod.sensors(0).isHidden)
                  Assert.Equal(2, grph.ZedGraphControl1.GraphPane.CurveList.Single().Points.Count)

                  frm.PlotSensorResultsToolStripMenuItem.PerformClick()
                  frm.ShowFullModelWindow()
                  ' The sensor graph dock is expected to stay open after the model window is shown
                  ' again.
                  Assert.Contains(NewDocks(), Function(d) d.Text = "Sensor Graph")
                  Assert.Empty(msgs)
              End Sub)
    End Sub

    ' The canvas "Result" of a flow bar lists its nodes; other parts get a message.
    <Fact>
    Public Sub PartResultOfFlowBarOnly()
        Shown(Sub()
                  Dim p As Part() = TwoBars()
                  Solve()
                  GlbDraw.currDraw.partSelected = p(2)
                  GlbMain.DrawWindow.ResultToolStripMenuItem.PerformClick()
                  Dim rows As ListViewItem() = LastPanel(Of ctlPartResult)().ListView1.Items.Cast(Of ListViewItem).ToArray()
                  ' Five rows are listed, one per node, matching Number_of_Nodes of the second
                  ' bar.
                  Assert.Equal(5, rows.Length)
                  ' The first node of p(2) is expected to show that bar's fluid temperature, 35.5.
                  Assert.Equal({"1", "35.5"}, {rows(0).Text, rows(0).SubItems(1).Text})
                  Assert.Equal(3, rows(4).SubItems.Count)   ' no segment after the last node
                  GlbDraw.currDraw.partSelected = p(0)
                  ' The end point p(0) is selected, so the test expects the flow-bar-only message.
                  GlbMain.DrawWindow.ResultToolStripMenuItem.PerformClick()
                  Assert.Equal("Part Result is currently only available for flowbars.", msgs.Single())
              End Sub)
    End Sub

    ' Report Preferences with only "Web Page" ticked writes the HTML report and no Word document.
    <Fact>
    Public Sub ReportPreferencesWriteTheChosenDocuments()
        Shown(Sub()
                  TwoBars()
                  Solve()
                  Dim pref As New ctlReportPreferences
                  ' The preferences control is docked directly, without a menu item, and the pump
                  ' lets it finish loading before it is used.
                  GlbDocks.DockManager.ShowDockedCtl(pref, "Report Preferences", GlbDocks.DockContentType.Other, Nothing)
                  WaitFor(Function() False)
                  ' The two check boxes are changed so that only the web page option stays ticked,
                  ' as the test's comment describes.
                  pref.CheckBox15.Checked = False
                  pref.CheckBox3.Checked = True
                  pref.Apply.PerformClick()
                  Assert.Empty(msgs)
                  Assert.Equal({"m.html"}, Files("*.html"))
                  Assert.Empty(Files("*.doc"))
              End Sub)
    End Sub
    ' A run from the Run menu: two fixed load cases run as one batch; with none chosen nothing runs.
    <Fact>
    Public Sub RunMenuRunsTwoLoadCasesAsBatchAndRefusesNone()
        Shown(Sub()
                  Dim p As Part() = TwoBars()
                  ' Pin gets the fixed values 2 and 4, one in each of the two cases.
                  GlbMain.CMod.expressionInfos.Add(New GlbVariation.ExpressionInfo("Pin", GlbVariation.ExpressionInfo.ExpressionType.Basic))
                  GlbMain.CMod.loadCases.Add(New GlbVariation.LoadCase With {.name = "a", .values = New List(Of String) From {"2"}})
                  GlbMain.CMod.loadCases.Add(New GlbVariation.LoadCase With {.name = "b", .values = New List(Of String) From {"4"}})
                  SetVals(p(0), "Pressure", "Pin")
                  frm.RunToolStripMenuItem.PerformClick()
                  Dim run As frmRun = Global.ELBEVEL.My.MyProject.Forms.frmRun
                  ' Only item 1 is ticked here, yet both cases run, so the dialog is expected to
                  ' open with the first case already ticked.
                  run.chklstLoadCase.SetItemChecked(1, True)
                  run.btnRun.PerformClick()
                  Assert.True(WaitFor(Function() GlbMain.CMod.results IsNot Nothing, 30000))
                  ' As in the sweep test, the results kept belong to the last case, b, with 4 atm
                  ' = 405300 Pa.
                  Assert.Equal(405300.0F, GlbMain.CMod.results.endpointResults(0).pressure)
                  ' Each case writes its own output, named after the model and the case.
                  Assert.Equal({"m_a.OUT", "m_b.OUT"}, Files("*.OUT"))
                  Assert.Equal({"Load Case Name" & vbTab & "s1 (Celsius)" & vbTab, "a" & vbTab & "40" & vbTab, "b" & vbTab & "40" & vbTab},
                               File.ReadAllLines(dir & "\m_1.sens.xls"))
                  ' Messages from the first run are discarded, so the refusal can be checked
                  ' alone.
                  msgs.Clear()
                  frm.RunToolStripMenuItem.PerformClick()
                  run.chklstLoadCase.SetItemChecked(0, False)
                  run.chklstLoadCase.SetItemChecked(1, False)
                  ' With both cases unticked, Run is expected to refuse rather than run.
                  run.btnRun.PerformClick()
                  Assert.StartsWith("Please select at least one load case", msgs.Single())
                  run.Close()
              End Sub)
    End Sub

    ' A bad expression is listed and "still run?" No stops; Yes runs from the chosen restart file,
    ' and the Solver Manager's buttons signal the solver.
    <Fact>
    Public Sub RestartRunAfterErrorsAndSolverManagerSignals()
        reply = DialogResult.No
        Shown(Sub()
                  Dim p As Part() = TwoBars()
                  Solve()
                  ' The output of the solved model is copied to prev.out, which becomes the
                  ' restart file.
                  File.Copy(dir.Replace("\", "/") & "/m.OUT", dir.Replace("\", "/") & "/prev.out")
                  ' The expression refers to a variable the model does not have, so input checking
                  ' reports it.
                  SetVals(p(2), "Temperature_Fluid", "Tnone*2")
                  Using run As New frmRun
                      run.Show()
                      run.chkRestartFile.Checked = True
                      run.txtRestartFileName.Text = dir & "\prev.out"
                      run.btnRun.PerformClick()
                      Assert.Contains(GlbMain.ErrWarnWindow.ListView1.Items.Cast(Of ListViewItem), Function(i) i.SubItems(1).Text.StartsWith("Variable < Tnone > not found"))
                      Assert.StartsWith("There were errors encountered", msgs.Single())
                      ' With the reply No, the run stops before the Solver Manager opens.
                      Assert.DoesNotContain(NewDocks(), Function(d) d.Text = "Solver Manager")
                      reply = DialogResult.Yes
                      run.Show()
                      run.btnRun.PerformClick()
                      Dim mgr As ctlSolverManager = LastPanel(Of ctlSolverManager)()
                      ' The chosen restart file is expected to be copied to the model's .RST
                      ' before the solver starts.
                      Assert.Equal(File.ReadAllText(dir & "\prev.out"), File.ReadAllText(dir & "\m.RST"))
                      mgr.btnQuit.PerformClick()
                      ' Quit is expected to write "1" to DUMPRES.DAT in the app data folder, and
                      ' Write Results to write "0".
                      Assert.Equal("1", File.ReadAllText(GlbUtility.GetAppDataPath() & "DUMPRES.DAT"))
                      mgr.btnWriteResults.PerformClick()
                      Assert.Equal("0", File.ReadAllText(GlbUtility.GetAppDataPath() & "DUMPRES.DAT"))
                      ' Three messages are awaited: the refused run's error box, the accepted
                      ' run's error box and the solver's completion.
                      Assert.True(WaitFor(Function() msgs.Count = 3, 20000))
                  End Using
                  Assert.StartsWith("The solver has finished", msgs(2))
              End Sub)
    End Sub

    ' Show Results, sensor graphs, a part's Result and the report without results, then the colour key and its
    ' user range in another unit: each says so or goes on without them.
    <Fact>
    Public Sub ResultJobsWithoutResultsAndColourKeyInFahrenheit()
        Shown(Sub()
                  Dim p As Part() = TwoBars()
                  ' x.out is not a result file, so reading it fails.
                  File.WriteAllText(dir & "\x.out", "not a result" & vbCrLf)
                  fileDlg = frm.OpenFileDialogResult
                  dlgFile = (dir & "\x.out").Replace("\", "/")
                  frm.ShowResultsToolStripMenuItem.PerformClick()
                  Assert.Null(GlbMain.CMod.results)
                  frm.ShowSensorGraphsToolStripMenuItem.PerformClick()
                  GlbDraw.currDraw.partSelected = p(1)
                  GlbMain.DrawWindow.ResultToolStripMenuItem.PerformClick()
                  frm.CreateReportToolStripMenuItem.PerformClick()
                  ' The report is still written without results, as the HTML page and the model
                  ' picture only.
                  Assert.Equal({"m.html", "m_mdl.jpg"}, Files("m*").Where(Function(f) f <> "m.adfl").ToArray())
                  Assert.Equal(3, msgs.Count)
                  ' The failed read of x.out reports an index error, the sensor graphs ask for
                  ' results, and the part's Result says none were read.
                  Assert.StartsWith("Index was outside", msgs(0))
                  Assert.Equal({"Please read results."}, {msgs(1)})
                  Assert.StartsWith("Results have not been read yet.", msgs(2))
                  msgs.Clear()

                  Solve()
                  ' The result unit is switched to Fahrenheit only for this Apply and restored at
                  ' once; the key keeps the values it converted.
                  GlbApplication.appInfo.resTempUnit = GlbInterfaceSetup.iSetup.units.temperatureUnits.First(Function(u) u.name = "Fahrenheit")
                  GlbResults.Result.ResultMode = GlbResults.EnumResultMode.Temperature
                  frm.ShowSpectrumToolStripMenuItem.PerformClick()
                  Dim key As ctlColorKey = GlbMain.GetColorKey()
                  key.btnApply.PerformClick()
                  GlbApplication.appInfo.resTempUnit = GlbInterfaceSetup.iSetup.units.temperatureUnits(0)
                  Assert.Equal({68.0F, 104.0F}, {key.MinFringe, key.MaxFringe})   ' 20 to 40 Celsius
                  key.rdbUser.Checked = True
                  ' A non-numeric user minimum is expected to be rejected with a message.
                  key.txtMin.Text = "low"
                  key.btnApply.PerformClick()
                  Assert.Equal({"Please set a value for the minimum spectrum value."}, msgs)
              End Sub)
    End Sub
End Class

Imports ELBEVEL
Imports ELBEVEL.GlbParts
Imports ELBEVEL.GlbConnections
Imports ELBEVEL.GlbUtility
Imports ELBEVEL.PartTypes

''' <summary>
''' Models built from the default part types (BaseTypeCreator), joined through connection nodes,
''' written by clsInput.Create_Input_File, run by GlbRun.RunModel and read back by ReadResults.
''' </summary>
Public Class RunInputTests
    Private ReadOnly dir As String

    Public Sub New()
        ' The Guid makes the folder unique per test. Slashes become backslashes because every path
        ' below is joined with a backslash.
        dir = Path.Combine(Path.GetTempPath(), "runinp" & Guid.NewGuid.ToString("N")).Replace("/", "\")
        Directory.CreateDirectory(dir)
        GlbUnit.CreateDefaultUnitsIfNeeded()
        If GlbApplication._appInfo Is Nothing Then GlbApplication._appInfo = New GlbApplication.ApplicationInfo
        MakeMainForm()
        ' The model's file name sets the base name m and the folder used for m.inp, the m_Run
        ' folders and the m.html report.
        GlbMain.CMod = New GlbModel.Model
        GlbMain.CMod.fileName = dir & "\m.adfl"
        Util.SetModifyingObject(Nothing)
    End Sub

    Private Function Add(ByVal dpt As DynaPartType) As Part
        Dim prt As New Part(dpt)
        ' Each added part takes the next key of GlbMain.CMod, so keys follow the order of the Add
        ' calls.
        Util.AddPart(prt)
        Return prt
    End Function

    ''' <summary>Joins flow points through a new connection node, as a drawn connection does.</summary>
    Private Shared Sub Join(ByVal ParamArray pts As FlowCnxPt())
        ' All given points join this one new node, so three points make a three-way junction, as
        ' at the pump inlet in PumpAndPipe.
        Dim nd As New FlowCnxNode(0, 0)
        For Each pt As FlowCnxPt In pts
            Util.CreateConnection(nd, pt)
        Next
    End Sub

    Private Shared Sub SetVals(ByVal prt As Part, ByVal ParamArray nameVals As String())
        ' The arguments come as name and value pairs, so the count must be even.
        For i As Integer = 0 To nameVals.Length - 1 Step 2
            prt.setUserPropVal(nameVals(i), nameVals(i + 1))
        Next
    End Sub

    Private Function WriteInput(ByVal inp As GlbRun.clsInput) As String
        Dim fileName As String = dir & "\m.inp"
        GlbRun.clsInput.Create_FName(fileName, "\")
        inp.Create_Input_File(fileName, Nothing, False)
        Return fileName
    End Function

    ''' <summary>end point - bar - node - bar - end point, water from the setup's fluids.</summary>
    Private Function TwoBars() As Part()
        ' The setup's fluid list is shared between tests, so Water is added only when it is
        ' missing.
        If Not Util.ObjectExistsInList("Water", GlbInterfaceSetup.iSetup.fluids) Then
            With GlbInterfaceSetup.iSetup.units
                ' Every property is given in the first unit of its list in the setup.
                Call New GlbFluid.Fluid().create_fluid("Water", "[0 1000 4200 4200 0.6 0.001 0][100 960 4220 4220 0.68 0.0003 0]", .temperatureUnits(0), .densityUnits(0), .specificHeatUnits(0), .specificHeatUnits(0), .conductivityUnits(0), .viscosityUnits(0), .temperatureUnits(0), "0", .specificHeatUnits(0))
            End With
        End If
        ' The part type files are written into the test folder, not into the parts library.
        Dim fbT As DynaPartType = BaseTypeCreator.Create_FlowBar(dir & "\flowbar.adpt", False)
        Dim epT As DynaPartType = BaseTypeCreator.Create_Endpoint(dir & "\endpoint.adpt")
        ' Keys 1 to 4 go in order: end point, bar, bar, end point.
        Dim ep1 As Part = Add(epT), fb1 As Part = Add(fbT), fb2 As Part = Add(fbT), ep2 As Part = Add(epT)
        ' Point 0 of each bar joins upstream and point 1 downstream, which makes one chain from
        ' ep1 to ep2.
        Join(ep1.lstFlowCnxPts(0), fb1.lstFlowCnxPts(0))
        Join(fb1.lstFlowCnxPts(1), fb2.lstFlowCnxPts(0))
        Join(fb2.lstFlowCnxPts(1), ep2.lstFlowCnxPts(0))
        ' The run later reports these pressures as 202650 and 101325.
        SetVals(ep1, "Pressure", "2", "Temperature", "40")
        SetVals(ep2, "Pressure", "1")
        ' A different fluid temperature on each bar lets the results tell the two bars apart.
        SetVals(fb1, "Temperature_Fluid", "40")
        SetVals(fb2, "Temperature_Fluid", "35.5")
        For Each fb As Part In {fb1, fb2}
            SetVals(fb, "Number_of_Nodes", "5", "Cross_Section_Area", "0.01", "Wetted_Perimeter", "0.3")
        Next
        Return {ep1, fb1, fb2, ep2}
    End Function

    ''' <summary>Pump then pipe between two thermodynamic end points, the loop's fluid from a file.</summary>
    Private Function PumpAndPipe(ByVal fluidFile As String) As Part()
        Dim pmp As Part = Add(BaseTypeCreator.Create_Pump(dir & "\pump.adpt"))
        Dim pipe As Part = Add(BaseTypeCreator.Create_PipeTC(dir & "\pipe.adpt"))
        Dim io As DynaPartType = BaseTypeCreator.Create_InletOutletThermo(dir & "\io.adpt")
        Dim a As Part = Add(io), b As Part = Add(io)
        ' This part is built from the type name rather than from a DynaPartType, so it is added
        ' with Util.AddPart directly.
        Dim fl As New Part("Fluid", -1)             ' Set Loop Fluid
        Util.AddPart(fl)
        ' Inlet a, the pump's inlet and the fluid part all share one node.
        Join(a.lstFlowCnxPts(0), pmp.lstFlowCnxPts(0), fl.lstFlowCnxPts(0))
        Join(pmp.lstFlowCnxPts(1), pipe.lstFlowCnxPts(0))
        Join(pipe.lstFlowCnxPts(1), b.lstFlowCnxPts(0))
        SetVals(a, "Pressure", "100000", "Temperature", "20", "Mass_Flow_Rate", "2")
        SetVals(pmp, "Pressure_Ratio", "3", "Efficiency", "0.8")
        SetVals(pipe, "Pressure_Drop", "5000")
        ' The value is quoted as a string and is relative to the fluids folder, as the runtest
        ' file shows.
        SetVals(fl, "File_Name", """" & fluidFile & """")
        Return {a, pmp, pipe, b}
    End Function

    <Fact>
    Public Sub TwoBarsRunAndReadBackWhatThePartsSet()
        Dim p As Part() = TwoBars()
        ' The sensor refers to the first bar by its global key and is written into the input with
        ' the rest.
        GlbMain.CMod.sensors.Add(New GlbSensor.Sensor("s1", GlbSensor.Sensor.SensorType.Temp, GlbSensor.Sensor.SensorObjType.FlowBar, p(1).GlobalKey, 1))
        ' With TimeEnd at 10, the last result time step is 10.
        GlbMain.CMod.modelVariables.TimeEnd = 10
        Dim inp As String = WriteInput(New GlbRun.clsInput)
        RunSolver(inp)
        Dim res As GlbResults.Result = ReadBack(inp)

        ' No thermodynamic parts are present, so results come in flowbarResults and
        ' endpointResults.
        Assert.False(GlbMain.CMod.IsModelThermo)
        ' Index 2 of each bar's temperatures matches the Temperature_Fluid it was given, 40 and
        ' 35.5, in key order.
        Assert.Equal({40.0F, 35.5F}, res.flowbarResults.Select(Function(f) f.temp(2)))
        Assert.Equal({p(1).GlobalKey, p(2).GlobalKey}, res.flowbarResults.Select(Function(f) f.partKey))
        Dim pa = Function(prt As Part) res.endpointResults.First(Function(e) e.partKey = prt.GlobalKey).pressure
        Assert.Equal(202650.0F, pa(p(0)))       ' 2 atm
        Assert.Equal(101325.0F, pa(p(3)))
        Assert.Equal(10.0F, res.resInter.timeSteps.Last())
    End Sub

    <Fact>
    Public Sub PumpAndPipeRunAsThermodynamicModel()
        ' The writer needs only the file to exist, so an empty file is enough here.
        Dim fluidFile As String = GetFluidsPath() & "user\runtest.prp"
        Directory.CreateDirectory(Util.getFilePathFromFileName(fluidFile))
        File.WriteAllText(fluidFile, "")
        Dim p As Part() = PumpAndPipe("user\runtest.prp")
        Dim inp As String = WriteInput(New GlbRun.clsInput)
        RunSolver(inp)
        Dim res As GlbResults.Result = ReadBack(inp)

        Assert.True(GlbMain.CMod.IsModelThermo)
        ' The first thermodynamic end point is inlet a, with the pressure and temperature it was
        ' set to.
        Assert.Equal(100000.0F, res.TCendpointResults(0).pressure)
        Assert.Equal(20.0F, res.TCendpointResults(0).temperature)
        Assert.Equal({p(1).GlobalKey, p(2).GlobalKey}, res.flowbarResults.Select(Function(f) f.partKey))
        ' Thermo results keep the properties as the text entered: 0.8, 3 and 5000.
        Assert.Equal("0.8", res.flowbarResults(0).thermoResult.efficiency)
        Assert.Equal("3", res.flowbarResults(0).thermoResult.pressRatio)
        Assert.Equal("5000", res.flowbarResults(1).thermoResult.pressureDrop)
    End Sub

    ''' <summary>A pump feeds a mixing chamber that feeds an end point: the chamber's inlet is the pump's outlet junction, its outlet the end point.</summary>
    <Fact>
    Public Sub MixingChamberTakesItsJunctions()
        Dim io As DynaPartType = BaseTypeCreator.Create_InletOutletThermo(dir & "\io.adpt")
        Dim a As Part = Add(io), pmp As Part = Add(BaseTypeCreator.Create_Pump(dir & "\pump.adpt"))
        Dim mix As Part = Add(BaseTypeCreator.Create_MixingChamber(dir & "\mix.adpt")), b As Part = Add(io)
        Join(a.lstFlowCnxPts(0), pmp.lstFlowCnxPts(0))
        Join(pmp.lstFlowCnxPts(1), mix.lstFlowCnxPts(0))       ' two flow elements, joined by a new mid point
        Join(mix.lstFlowCnxPts(1), b.lstFlowCnxPts(0))         ' a flow element and an end point
        SetVals(a, "Pressure", "100000", "Temperature", "20", "Mass_Flow_Rate", "2")
        SetVals(pmp, "Pressure_Ratio", "3", "Efficiency", "0.8")
        Dim inp As New GlbRun.clsInput
        ' The chamber's type has no Pressure_Ratio or Pressure_Drop: each gives its "Problem evaluating property" box.
        Answering(Sub() WriteInput(inp))
        ' Finds the thermodynamic flow bar that the writer built for a given part.
        Dim bar = Function(prt As Part) inp.lstTCFlowbars.Single(Function(f) f.prt Is prt)
        ' The pump's outlet and the chamber's inlet must be one junction object, not equal copies.
        Assert.Same(bar(pmp).Outlet, bar(mix).Inlet)
        Assert.Same(b, bar(mix).Outlet.prt)
    End Sub

    <Fact>
    Public Sub MissingFluidFileIsListedAsError()
        ' The fluid file is never created, so the writer cannot find it.
        PumpAndPipe("user\nowhere.prp")
        Dim ci As New GlbRun.clsInput
        WriteInput(ci)
        ' Writing does not throw. The missing file is collected in lstErrors, and it is the only
        ' error for this model.
        Dim msg As GlbRun.clsInput.PartMsg = Assert.Single(ci.lstErrors)
        Assert.Contains("Fluid File Missing", msg.ToString())
        Assert.Contains("nowhere.prp", msg.ToString())
    End Sub

    <Fact>
    Public Sub HeatExchangerRowsAndFunctionAndTableIdsInTheInput()
        ' A heat exchanger has four flow points: 0 and 1 on side 1, and 2 and 3 on side 2.
        Dim hx As Part = Add(BaseTypeCreator.Create_HeatExchanger(dir & "\hx.adpt"))
        Dim io As DynaPartType = BaseTypeCreator.Create_InletOutletThermo(dir & "\io.adpt")
        For side As Integer = 0 To 1
            Dim a As Part = Add(io), b As Part = Add(io)
            Join(a.lstFlowCnxPts(0), hx.lstFlowCnxPts(2 * side))
            Join(hx.lstFlowCnxPts(2 * side + 1), b.lstFlowCnxPts(0))
            ' Side 0's inlet is at 20 and side 1's inlet at 80.
            SetVals(a, "Pressure", "100000", "Temperature", CStr(20 + 60 * side))
        Next
        ' Table tb over TIME holds 0.5 at 0 and 0.7 at 10, and Epsilon reads it through
        ' T#tb[TIME].
        Dim rows As New List(Of GlbVariation.TableProp) From {New GlbVariation.TableProp With {.iv1 = 0, .value = "0.5"}, New GlbVariation.TableProp With {.iv1 = 10, .value = "0.7"}}
        Call New GlbVariation.Table().create_model_table("tb", "TIME", rows, "False", "")
        ' Epsilon and the TIME expression become functions F_1 and F_2, while the constant 2000 is
        ' written as a plain value.
        SetVals(hx, "Flow_Path_Type_1", "2", "Flow_Path_Type_2", "2", "HX_Type_1", "1", "HX_Type_2", "1",
                "Epsilon", "T#tb[TIME]", "Pressure_Drop_1", "1000+TIME", "Pressure_Drop_2", "2000")
        Dim lines As String() = File.ReadAllLines(WriteInput(New GlbRun.clsInput))
        ' Returns the n lines after the first line equal to marker. A missing marker makes IndexOf
        ' -1, so lines are taken from the top.
        Dim after = Function(marker As String, n As Integer) lines.Skip(Array.IndexOf(lines, marker) + 1).Take(n).ToArray()

        ' Component rows: the exchanger with its epsilon (24) from F_1, its two paths with their pressure drops (5).
        Assert.Equal({"1" & vbTab & "10" & vbTab & "1" & vbTab & "1" & vbTab & "24,F_1 " & vbTab & "2" & vbTab & "1 3" & vbTab & "2" & vbTab & "2 4" & vbTab & "1",
                      "2" & vbTab & "11" & vbTab & "0" & vbTab & "1" & vbTab & "5,F_2 " & vbTab & "1" & vbTab & "1" & vbTab & "1" & vbTab & "2" & vbTab & "-dynamic-",
                      "3" & vbTab & "11" & vbTab & "0" & vbTab & "1" & vbTab & "5,2000 " & vbTab & "1" & vbTab & "3" & vbTab & "1" & vbTab & "4" & vbTab & "-dynamic-"},
                     after("TC Components:", 6).Skip(3).Select(Function(l) l.TrimEnd()))
        ' The exchanger's row is the fourth line after the heading, and trailing tabs are trimmed
        ' before the compare.
        Assert.Equal(String.Join(vbTab, {"1", "1", "1", "2", "2", "2", "2", "2", "3", "1"}), after("Heat Exchangers:", 4)(3).TrimEnd())
        ' Ordered ids: the table instance first, then F_2, then F_1, which reads the table.
        Assert.Equal({"3,F_1=T#tb$1", "2,F_2=1000+(TIME)", "4,D_TIME_VAR=1"}, after("FUNCTIONS", 3))
        Assert.StartsWith("1 1 TIME", after("Order ID IVFuntion", 1)(0))
        ' After the header line, which carries the row count 2, each table row follows with its
        ' time and value.
        Assert.Equal({"T#tb 0 2 1", "0 0.5", "10 0.7"}, after("Name Step #Row", 3))
    End Sub

    <Fact>
    Public Sub ReportOfARunModelHasItsImagesAndWordHeadings()
        ' End point icons from the images folder, as an icon chosen for a part type.
        GlbApplication.appInfo.imagesLocation = dir
        Using bmp As New Drawing.Bitmap(40, 40)
            bmp.Save(dir.Replace("\", "/") & "/ep.png", Drawing.Imaging.ImageFormat.Png)   ' GDI+ takes "/" only
        End Using
        ' Only end points get the icon. ep.png is a name inside imagesLocation, not a path.
        For Each ep As Part In TwoBars().Where(Function(p) p.pType = PartTypeEnum.EndPoint)
            ep.imgLocation = "ep.png"
        Next
        ' The description becomes the report's h2 and a bold Word paragraph.
        GlbMain.CMod.modelDescription = "Two bars"
        Dim inp As String = WriteInput(New GlbRun.clsInput)
        RunSolver(inp)
        ' The report is made from a model that has been run, so its results are set first.
        GlbMain.CMod.results = ReadBack(inp)
        ' The model's drawing as LoadModel makes it, in the full model window as ShowFullModelWindow opens it.
        GlbMain.FullModelDraw = New GlbDraw.ADSimDraw(GlbMain.CMod, Nothing)
        Dim dw As ctlDrawWindow = Nothing
        ' The window comes back through the argument, so dw is Nothing until this call returns.
        Global.ELBEVEL.My.MyProject.Forms.formSystemDisplay.LoadMainDrawWindow(dw)
        dw.SetToFullModel()

        ' Images and both reports are written next to the model file and named after its base name
        ' m.
        GlbReports.CreateImagesAndReport(New GlbReports.reportInfo, True, True)

        Dim html As String = File.ReadAllText(dir & "\m.html")
        Assert.Contains("<h1>m</h1>", html)
        Assert.Contains("<h2>Two bars</h2>", html)
        ' The count comes from the model's two bars.
        Assert.Contains("2 Flow Bars<br/>", html)
        Assert.Contains("<img src=""m_mdl.jpg"">", html)
        Assert.Contains("<img src=""m.jpg"">", html)
        Assert.True(File.Exists(dir & "\m_mdl.jpg") AndAlso File.Exists(dir & "\m.jpg"))
        ' The Word stand-in writes each paragraph as text, bold ones between **.
        Dim doc As String = File.ReadAllText(dir & "\m.doc")
        Assert.StartsWith("**m**", doc)
        Assert.True(doc.IndexOf("**Two bars**") > 0 AndAlso doc.IndexOf("2 Flow Bars") > doc.IndexOf("**Two bars**"))
    End Sub

    ''' <summary>The run's input with coupled parts: two parts of a library complex part made from an ElectroFlo model, between two
    ''' end points (no model), each get their model's input through ElectroFlo, and the main input lists the two models.</summary>
    <Fact>
    Public Sub CoupledPartsWriteTheirElectroFloInputs()
        ' The started program's form is used to close the model, reload the parts tree and open
        ' the full model window.
        Dim frm As formSystemDisplay = StartProgram()
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ElectroFlo", "EFlodir", PthGUI.TrimEnd("\"c, "/"c) & "/")
        Dim eflo As String = dir & "\pipes.eflo", aef As String = dir & "\pipes.aef", cmp As String = PART_PATH & "\efrun\pipes.adpt"
        ' A small model: one flow bar b with two in/out points 10 apart and one segment between
        ' them.
        File.WriteAllText(eflo, "<EFloModel><EFlowBars><DBFlowbar><name>b</name><points>" &
            "<DBFBPoint><id>0</id><x>0</x><y>0</y><blnInOut>true</blnInOut></DBFBPoint><DBFBPoint><id>1</id><x>10</x><y>0</y><blnInOut>true</blnInOut></DBFBPoint>" &
            "</points><segments><DBFBSeg><segID>0</segID><pt1ID>0</pt1ID><pt2ID>1</pt2ID><width>1</width><height>1</height></DBFBSeg></segments></DBFlowbar></EFlowBars></EFloModel>")
        Directory.CreateDirectory(PART_PATH & "\efrun")
        ' The ribbon's "Create from ElectroFlo" (WPF) after its dialogs: export, complex part ("created" box answered), both files into it.
        Shell(Util.GetElectroFloFolder() & "ElectroFlo.exe " & Chr(34) & eflo & Chr(34) & " adflo " & Chr(34) & aef & Chr(34), AppWinStyle.NormalFocus, True)
        Answering(Sub() Util.CreateComplexFromElectroFloModel(aef, cmp))
        ' The ElectroFlo model and its exported info both go into the complex part's zip, so every
        ' placed copy carries them.
        Dim zip = ModZip.OpenZip(cmp)
        ModZip.Add_ModFiletoZip(zip, eflo, ModZip.ZipPartEnum.ElectroFlo)
        ModZip.Add_ModFiletoZip(zip, aef, ModZip.ZipPartEnum.EFloInfo)
        ModZip.CloseZip(zip)
        ' Closing without saving and reloading the tree makes the new pipes type appear in
        ' iSetup.partTypes.
        frm.CloseCurrent(False)
        frm.ReloadPartsTreeToolStripMenuItem.PerformClick()
        ' A new saved model; the library's part dropped twice on the canvas, joined between two end points.
        GlbMain.NewModel()
        ' Saving gives the new model the file name m.adfl in dir, which decides where m_Run is
        ' made.
        GlbLoadSave.SaveModel(dir & "\m.adfl", GlbMain.CMod)
        frm.ShowFullModelWindow()
        ' The type is found by its name pipes, and two copies are placed whose keys later name the
        ' run folders.
        Dim id As String = GlbInterfaceSetup.iSetup.partTypes.First(Function(pt) pt.Name = "pipes").id
        Part.CreateNewPart(100, 100, id)
        Part.CreateNewPart(300, 100, id)
        ' Taken before the end points are added, so c holds only the two placed parts.
        Dim c As Part() = GlbMain.CMod.parts.ToArray()
        Dim epT As DynaPartType = BaseTypeCreator.Create_Endpoint(dir & "\endpoint.adpt")
        Dim ep1 As Part = Add(epT), ep2 As Part = Add(epT)
        Join(ep1.lstFlowCnxPts(0), c(0).lstFlowCnxPts(0))
        Join(c(0).lstFlowCnxPts(1), c(1).lstFlowCnxPts(0))
        Join(c(1).lstFlowCnxPts(1), ep2.lstFlowCnxPts(0))
        SetVals(ep1, "Pressure", "2", "Temperature", "40")
        SetVals(ep2, "Pressure", "1")
        Dim lines As String() = File.ReadAllLines(WriteInput(New GlbRun.clsInput))

        ' Each part's run folder is under m_Run and named by its global key, with dots turned to
        ' underscores.
        Dim folders = c.Select(Function(p) dir & "\m_Run\" & p.GlobalKey.Replace(".", "_") & "\").ToArray()
        For Each f As String In folders
            ' Each folder's pipes.inp must equal the .eflo text written above.
            Assert.Equal(File.ReadAllText(eflo), File.ReadAllText(f & "pipes.inp"))
        Next
        ' The block starts four lines after the heading: the count 2, a blank line, the header, a
        ' rule, then one row per model with its quoted folder and name.
        Dim at As Integer = Array.IndexOf(lines, "ElectroFlo Models")
        Assert.Equal({"2", "", "ID " & vbTab & "Folder Path" & vbTab & "Model Name", "---" & vbTab & "-----------------" & vbTab & "-------------",
                      "1" & vbTab & """" & folders(0) & """" & vbTab & """pipes""", "2" & vbTab & """" & folders(1) & """" & vbTab & """pipes"""}, lines.Skip(at + 4).Take(6))
        ' Each part's bar names its part's model (column EFlo_Mdl_ID).
        at = Array.IndexOf(lines, "Section 1: Flow Bar Input")
        ' The two bar rows come five lines after the heading. Column 28 of each tab-split row
        ' holds the model id, 1 and 2.
        Assert.Equal({"1", "2"}, lines.Skip(at + 5).Take(2).Select(Function(l) l.Split(vbTab(0))(28)))
    End Sub
End Class

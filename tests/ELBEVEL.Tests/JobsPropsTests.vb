Imports System.Windows.Forms
Imports WeifenLuo.WinFormsUI.Docking
Imports ELBEVEL
Imports ELBEVEL.GlbParts
Imports ELBEVEL.GlbUtility
Imports ELBEVEL.GlbDocks

''' <summary>
''' Properties, fluids, materials, tables, load cases and model parameters, each started where a user
''' starts it (menu item, canvas menu, properties form) on the never-shown main form with a new model.
''' </summary>
Public Class JobsPropsTests
    ''' <summary>
    ''' The main form from StartProgram is never shown, so Shown lends its DockPanel1 to a visible
    ''' host whenever a docked panel must load or a button on it must click.
    ''' </summary>
    Private ReadOnly frm As formSystemDisplay

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test begins with its own freshly created
    ''' model.
    ''' </summary>
    Public Sub New()
        frm = StartProgram()
        GlbMain.NewModel()
        ' The Guid in "N" format (32 hex digits, no hyphens) gives each test its own model file in
        ' the temp folder, and forward slashes are turned into backslashes so the path uses one
        ' separator throughout.
        GlbMain.CMod.fileName = (Path.GetTempPath() & "jp" & Guid.NewGuid.ToString("N") & ".adfl").Replace("/", "\")
    End Sub

    ''' <summary>
    ''' LastOrDefault picks the newest dock with exactly this title, so a panel opened twice
    ''' resolves to the latest one; it returns Nothing when no dock has the title.
    ''' </summary>
    Private Function Docked(ByVal title As String) As DockContent
        Return frm.DockPanel1.Contents.Cast(Of DockContent).LastOrDefault(Function(c) c.Text = title)
    End Function

    ''' <summary>
    ''' Builds a part from a type key and puts it into the current model through the program's own
    ''' Util.AddPart, the same way it enters when added normally.
    ''' </summary>
    Private Function AddPart(ByVal typeKey As String) As Part
        Dim prt As New Part(typeKey)
        Util.AddPart(prt)
        Return prt
    End Function

    <Fact>
    Public Sub PropertiesFormStoresValue()
        ' A SetTemperature part is expected to have a single text box on its properties form, and
        ' that box is taken to be the Temperature value.
        Dim prt As Part = AddPart("SetTemperature")
        prt.ShowForm()
        Dim dck As DockContent = DockManager.UserPropsDockCont
        Assert.NotNull(dck)
        Dim txt As TextBox = All(dck).OfType(Of TextBox).First()
        txt.Text = "42"
        Dim ok As Button = All(dck).OfType(Of Button).First(Function(b) b.Text = "OK")
        ' PerformClick does nothing on a button that cannot be selected, so the OK click has to
        ' run while the dock panel sits on the shown host.
        Shown(Sub() ok.PerformClick())
        Assert.Equal("42", prt.getUserProp("Temperature").value)
        ' After OK the properties dock is released, so DockManager no longer holds a reference to
        ' it.
        Assert.Null(DockManager.UserPropsDockCont)
    End Sub

    <Fact>
    Public Sub SolverPropertiesShowEvaluatedValue()
        ' The test expects the value "25" to appear in the evaluated column (cell 3), not only the
        ' raw entry.
        Dim prt As Part = AddPart("SetTemperature")
        prt.setUserPropVal("Temperature", "25")
        ' The canvas menu item acts on partSelected, so the part is made the current selection
        ' before the click.
        GlbDraw.currDraw.partSelected = prt
        GlbMain.DrawWindow.DetailedPropertiesToolStripMenuItem.PerformClick()
        Dim grid As DataGridView = All(Docked("SetTemperature Properties")).OfType(Of DataGridView).Single()
        Assert.Equal("Temperature", grid.Rows(0).Cells(0).Value)
        Assert.Equal("25", CStr(grid.Rows(0).Cells(3).Value))
    End Sub

    <Fact>
    Public Sub FluidPartTakesLibraryFluid()
        ' An empty WATER.FLD in the nist folder is enough for the library tree to list a WATER
        ' node; the file's content is never read here.
        Directory.CreateDirectory(GetFluidsPath() & "nist")
        File.WriteAllText(GetFluidsPath() & "nist\WATER.FLD", "")
        Dim prt As Part = AddPart("Fluid")
        prt.ShowForm()
        Dim sel As ctlFluidSelect = All(Docked("Set Fluid")).OfType(Of ctlFluidSelect).Single()
        Shown(Sub()
                  sel.rdbLibraryFluids.Checked = True
                  ' The first root node is expected to hold one child per library file, named
                  ' without its extension.
                  sel.treeLibFluids.SelectedNode = sel.treeLibFluids.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "WATER")
                  sel.btnSelectFluid.PerformClick()
              End Sub)
        ' A library fluid is expected to store Type "1" and the file name wrapped in double
        ' quotes.
        Assert.Equal({"WATER", "1", """WATER.FLD"""}, {prt.getUserProp("Fluid").value, prt.getUserProp("Type").value, prt.getUserProp("File_Name").value})
    End Sub

    <Fact>
    Public Sub FluidPartTakesUserFluidFile()
        Dim prt As Part = AddPart("Fluid")
        prt.ShowForm()
        Dim sel As ctlFluidSelect = All(Docked("Set Fluid")).OfType(Of ctlFluidSelect).Single()
        Shown(Sub()
                  sel.rdbUserFluids.Checked = True
                  ' The user fluid list is expected to include an entry named "air" with no setup
                  ' by the test.
                  sel.lboxUserFluids.SelectedItem = sel.lboxUserFluids.Items.Cast(Of Object).First(Function(f) f.ToString() = "air")
                  sel.btnSelectUserFluid.PerformClick()
              End Sub)
        ' The stored file name carries surrounding quotes, and these are trimmed before it is
        ' compared and used as a path.
        Dim fileName As String = prt.getUserProp("File_Name").value.Trim(""""c)
        Assert.Equal("user\air.prp", fileName.Replace("/", "\"))
        ' The path is relative to the fluids folder, so the selected user fluid must point to a
        ' file that really exists there.
        Assert.True(File.Exists(GetFluidsPath() & fileName))
    End Sub

    <Fact>
    Public Sub ModelParametersApply()
        frm.ModelPropertiesToolStripMenuItem.PerformClick()
        Dim ctl As ctlModelProps = GlbMain.GetModelPropsControl()
        Shown(Sub()
                  ctl.txtAmbientTemperature.Text = "33"
                  ' The test expects combo index 1 to be stored as IsTransient = 2.
                  ctl.cboTransientType.SelectedIndex = 1
                  ctl.btnApply.PerformClick()
              End Sub)
        ' The text "33" is expected to be parsed into a Single, 33.0F, for the ambient
        ' temperature.
        Assert.Equal(33.0F, GlbMain.CMod.modelVariables.Ambient)
        Assert.Equal(2, GlbMain.CMod.modelVariables.IsTransient)
    End Sub

    <Fact>
    Public Sub SolverParametersApply()
        ' IsStopFlow is cleared first, so the final value of 1 can only come from the ticked check
        ' box.
        GlbMain.CMod.modelVariables.IsStopFlow = 0
        frm.SolverParamsToolStripMenuItem.PerformClick()
        Dim ctl As ctlSolverParameters = GlbMain.GetSolverParamsControl()
        Shown(Sub()
                  ctl.txtPressure.Text = "200000"
                  ctl.chkStopFlowAfter.Checked = True
                  ctl.txtStopFlowAfter.Text = "7"
                  ctl.btnApply.PerformClick()
              End Sub)
        ' "200000" is expected to land unchanged in PressureRef as a Single.
        Assert.Equal(200000.0F, GlbMain.CMod.modelVariables.PressureRef)
        Assert.Equal({1, 7}, {GlbMain.CMod.modelVariables.IsStopFlow, GlbMain.CMod.modelVariables.StopFlowIters})
    End Sub

    <Fact>
    Public Sub ModelTableCreated()
        ' ShowModelTables docks a panel titled "Tables" holding the table editor.
        frm.ShowModelTables()
        Dim ctl As ctlTable = All(Docked("Tables")).OfType(Of ctlTable).Single()
        Shown(Sub()
                  ctl.NameTextBox.Text = "tab1"
                  ctl.txtIVExpression.Text = "Ambient"
                  ' Two rows are added to the grid so the four setCell calls have cells to fill,
                  ' which gives the table two entries.
                  ctl.dgvIVProps.Rows.Add(2)
                  ctl.setCell(1, 0, "0") : ctl.setCell(2, 0, "1")
                  ctl.setCell(1, 1, "10") : ctl.setCell(2, 1, "3")
                  ctl.ApplyButton.PerformClick()
              End Sub)
        ' Single also checks that a new model starts with no tables, so exactly one exists after
        ' Apply.
        Dim t As GlbVariation.Table = GlbMain.CMod.tables.Single()
        Assert.Equal("tab1", t.name)
        Assert.Equal(2, t.tableProps.Count)
    End Sub

    <Fact>
    Public Sub ModifySeveralParts()
        Dim p1 As Part = AddPart("SetTemperature"), p2 As Part = AddPart("SetTemperature")
        ' Both parts go into the multi-selection list that the Modify Selected Parts menu item
        ' reads.
        GlbDraw.currDraw.lstPartsSelected.AddRange({p1, p2})
        frm.ModifySelectedPartsToolStripMenuItem.PerformClick()
        Dim ctl As ctlModifyMult = All(Docked("Modify Multiple Parts")).OfType(Of ctlModifyMult).Single()
        Shown(Sub()
                  ' The first check box is taken to enable the first property, and the first text
                  ' box to hold its new value (Temperature for SetTemperature parts).
                  All(ctl).OfType(Of CheckBox).First().Checked = True
                  All(ctl).OfType(Of TextBox).First().Text = "55"
                  ctl.btnApply.PerformClick()
              End Sub)
        ' Both selected parts must receive the same value from a single Apply.
        Assert.Equal({"55", "55"}, {p1.getUserProp("Temperature").value, p2.getUserProp("Temperature").value})
    End Sub

    <Fact>
    Public Sub InputsOverviewListsPartInputs()
        Dim prt As Part = AddPart("SetTemperature")
        ' Temperature is emptied before the view opens, and the test expects the Temperature input
        ' in the view's first row.
        prt.setUserPropVal("Temperature", "")
        frm.ModelPartInputsViewToolStripMenuItem.PerformClick()
        Dim grid As DataGridView = Nothing
        ' The grid is fetched inside Shown because a docked panel only loads its controls while
        ' the dock panel is on a visible form.
        Shown(Sub() grid = All(Docked("Model Part Inputs View")).OfType(Of DataGridView).Single())
        Assert.Equal("Temperature", grid.Rows(0).Cells(1).Value)
    End Sub

    <Fact>
    Public Sub ModelTreeListsParts()
        Dim prt As Part = AddPart("SetTemperature")
        frm.TreeviewToolStripMenuItem.PerformClick()
        Dim tree As TreeView = Nothing
        Shown(Sub() tree = All(Docked("Model Tree")).OfType(Of TreeView).Single())
        ' The first tree node is expected to be keyed by the added part's GlobalKey.
        Assert.Equal(prt.GlobalKey, tree.Nodes(0).Name)
    End Sub

    <Fact>
    Public Sub RangeLimitsSaved()
        ' This form is shown directly instead of through Shown, because it does not dock and only
        ' needs to be visible for its button to click.
        Dim f As New frmPartValueRangeCheck
        f.Show()
        ' DataGridView.Item takes (column, row), so this edits column 1 of row 5, which the
        ' assertion expects to be the minimum length limit.
        f.dgvRangeValues.Item(1, 5).Value = "0.5"
        f.btnApply.PerformClick()
        ' appInfo is shared application state, so the new limit stays after the form is closed.
        Assert.Equal(0.5, CDbl(GlbApplication.appInfo.valueRanges.lengthMin))
    End Sub


    <Fact>
    Public Sub MixtureFromTheMixPanel()
        Directory.CreateDirectory(GetFluidsPath() & "nist")
        File.WriteAllText(GetFluidsPath() & "nist\WATER.FLD", "")
        File.WriteAllText(GetFluidsPath() & "nist\ETHANOL.FLD", "")
        Dim prt As Part = AddPart("Fluid")
        prt.ShowForm()
        Dim sel As ctlFluidSelect = All(Docked("Set Fluid")).OfType(Of ctlFluidSelect).Single()
        ' The mixture panel is a child control of the fluid selector, not a dock of its own.
        Dim mix As ctlFluidMix = sel.CtlFluidMix1
        Shown(Sub()
                  sel.rdbMixture.Checked = True
                  For Each f In {"WATER", "ETHANOL"}
                      mix.treeLibFluids.SelectedNode = mix.treeLibFluids.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = f)
                      ' The amounts 30 and 10 are normalised to fractions of their total: 30/40 =
                      ' 75 and 10/40 = 25, which is what the File_Name assertion expects.
                      mix.txtPercent.Text = If(f = "WATER", "30", "10")
                      mix.btnAdd.PerformClick()
                  Next
                  sel.btnSelectMixtureFluid.PerformClick()
              End Sub)
        ' A mixture is expected to store Type "3", its fluid names joined by spaces, and each
        ' share followed by its quoted file name.
        Assert.Equal({"WATER ETHANOL", "3", "75 ""WATER.FLD"" 25 ""ETHANOL.FLD"""}, {prt.getUserProp("Fluid").value, prt.getUserProp("Type").value, prt.getUserProp("File_Name").value})
    End Sub

    <Fact>
    Public Sub FluidsEditorModifiesFluid()
        ' iSetup persists for the whole process, so "Oil" is created only when an earlier test has
        ' not already added it.
        If Not Util.ObjectExistsInList("Oil", GlbInterfaceSetup.iSetup.fluids) Then
            With GlbInterfaceSetup.iSetup.units
                ' The fluid is created with the first unit of each kind that the setup lists.
                Call New GlbFluid.Fluid().create_fluid("Oil", "[0 900 2000 2000 0.15 0.1 0]", .temperatureUnits(0), .densityUnits(0), .specificHeatUnits(0), .specificHeatUnits(0), .conductivityUnits(0), .viscosityUnits(0), .temperatureUnits(0), "0", .specificHeatUnits(0))
            End With
        End If
        frm.FluidsToolStripMenuItem.PerformClick()
        ' The menu opens the My.Forms default instance, so this reads the same form the click
        ' showed.
        Dim f As frmFluid = Global.ELBEVEL.My.MyProject.Forms.frmFluid
        f.rdbModify.Checked = True
        f.cboFluid.SelectedItem = GlbFluid.Fluid.getFluidFromName("Oil")
        ' Column 1 of row 0 is expected to be the density of the first property row; the assertion
        ' reads it back as fluidProps(0).rho.
        f.dgvFluidProps.Item(1, 0).Value = "850"
        f.btnApply.PerformClick()
        f.Close()
        Assert.Equal(850.0F, GlbFluid.Fluid.getFluidFromName("Oil").fluidProps(0).rho)
        ' Apply is expected to write the change into Globals.xml in the documents folder, not only
        ' into memory.
        Assert.Contains("850", File.ReadAllText(GetDocumentsPath() & "Globals.xml"))
    End Sub

    <Fact>
    Public Sub MaterialsEditorCreatesMaterialFile()
        ' A random six-character suffix keeps the material name and its .matl file apart from
        ' earlier runs.
        Dim name As String = "mat" & Guid.NewGuid.ToString("N").Substring(0, 6)
        frm.MaterialsToolStripMenuItem1.PerformClick()
        Dim f As frmMaterial = Global.ELBEVEL.My.MyProject.Forms.frmMaterial
        f.txtName.Text = name
        f.rdbConstant.Checked = True
        f.txtRho.Text = "2700" : f.txtSpecificHeat.Text = "900" : f.txtK.Text = "200"
        f.btnApply.PerformClick()
        f.Close()
        ' A new material is appended, so Last is the one this Apply created.
        Dim m As GlbMaterial.Material = GlbInterfaceSetup.iSetup.materials.Last()
        Assert.Equal({name, "2700", "200"}, {m.Name, CStr(m.Rho), CStr(m.TempDepProps(0).K)})
        Assert.True(File.Exists(GetMaterialsPath() & name & ".matl"))
        ' Deleted in Modify, it stays gone after Create and back, and its file goes.
        frm.MaterialsToolStripMenuItem1.PerformClick()
        ' Closing the modeless form disposes it, and My.Forms then creates a new default instance,
        ' so the variable is fetched again.
        f = Global.ELBEVEL.My.MyProject.Forms.frmMaterial
        f.rdbModify.Checked = True
        f.cboMat.SelectedItem = m
        f.btnDelete.PerformClick()
        ' Switching to Create and back to Modify makes the combo list load again, which shows
        ' whether the deleted material comes back.
        f.rdbCreate.Checked = True
        f.rdbModify.Checked = True
        Assert.DoesNotContain(m, f.cboMat.Items.Cast(Of GlbMaterial.Material))
        f.Close()
        ' The delete must affect the shared material list and the file on disk as well as the
        ' combo.
        Assert.DoesNotContain(m, GlbInterfaceSetup.iSetup.materials)
        Assert.False(File.Exists(GetMaterialsPath() & name & ".matl"))
    End Sub


    <Fact>
    Public Sub ModifyingConstantMaterialKeepsItsUnits()
        Dim m As New GlbMaterial.Material
        With GlbInterfaceSetup.iSetup.units
            ' The specific heat unit is set explicitly to Btu_per_lb_F while the other units use
            ' the setup's first unit, so Apply has a non-default unit it could lose.
            m.create_material("c" & Guid.NewGuid.ToString("N").Substring(0, 6), 0, "1000", "", "[0 0.2 5]", .densityUnits(0), GlbUnit.Unit.getUnit("Btu_per_lb_F", "specific_heat"), .conductivityUnits(0), Nothing, False)
        End With
        frm.MaterialsToolStripMenuItem1.PerformClick()
        Dim f As frmMaterial = Global.ELBEVEL.My.MyProject.Forms.frmMaterial
        f.rdbModify.Checked = True
        f.cboMat.SelectedItem = m
        ' Apply is pressed with nothing edited; the only check is that the constant material's
        ' specific heat unit survives.
        f.btnApply.PerformClick()
        f.Close()
        Assert.Equal("Btu_per_lb_F", m.unitCp.name)
    End Sub

    <Fact>
    Public Sub LoadCasesVariableWithParametricValue()
        frm.LoadCasesToolStripMenuItem.PerformClick()
        Dim f As frmLoadCases = Global.ELBEVEL.My.MyProject.Forms.frmLoadCases
        f.txtAddVariable.Text = "q1"
        ' A new variable becomes a column of the load-case grid, and a new model gets one load
        ' case, named "Run1" according to the assertion.
        f.btnAddVariable.PerformClick()
        ' The parametric dialog fills the current cell, so the first load case's cell for q1
        ' (column 1, row 0) is selected first.
        f.dgvLoadCases.CurrentCell = f.dgvLoadCases.Item(1, 0)
        f.btnParametric.PerformClick()
        ' The parametric control sits in the most recently opened ADSimForm, which the Parametric
        ' button opens.
        Dim par As ctlParametric = Application.OpenForms.OfType(Of ADSimForm).Last().Controls.OfType(Of ctlParametric).Single()
        ' Low 1, high 5 and 3 intermediate steps are expected to be encoded as "$PARA#1#5#3".
        par.txtLowValue.Text = "1" : par.txtHighValue.Text = "5" : par.txtInterSteps.Text = "3"
        par.btnApply.PerformClick()
        par.btnClose.PerformClick()
        f.btnSaveValues.PerformClick()
        f.Close()
        Assert.Equal("Run1", GlbMain.CMod.loadCases.Single().name)
        Assert.Equal("q1", GlbMain.CMod.expressionInfos.Single().name)
        Assert.Equal("$PARA#1#5#3", GlbMain.CMod.loadCases(0).values(0))
    End Sub


    <Fact>
    Public Sub NewLoadCaseCopiesTheFirstLoadCaseValues()
        ' Adding q2 directly gives the model exactly one variable, so values.Single holds for the
        ' copied case.
        GlbVariation.AddExpression("q2")
        frm.LoadCasesToolStripMenuItem.PerformClick()
        Dim f As frmLoadCases = Global.ELBEVEL.My.MyProject.Forms.frmLoadCases
        ' setCell(1, 0, …) fills the first load case's value for the only variable.
        f.setCell(1, 0, "5")
        f.chkCopyFromDefaultLC.Checked = True
        f.txtNewLoadCase.Text = "Run2"
        f.btnAddLoadCase.PerformClick()
        f.Close()
        ' With the copy box ticked, Run2 starts out with the first case's value, "5".
        Assert.Equal("5", GlbMain.CMod.loadCases.Single(Function(l) l.name = "Run2").values.Single())
    End Sub

    <Fact>
    Public Sub AdvancedParametersWriteModelVariables()
        ' ShowModelParameters shows this control in a modal form; the form is shown here without waiting.
        Dim ctl As New ctlModel
        ' The Using block disposes the host and the control with it; Apply has already written the
        ' value by then.
        Using host As New Form
            host.Controls.Add(ctl)
            host.Show()
            ' The grid is expected to list the model variables by name in column 0 and their
            ' values in column 1.
            Dim row As DataGridViewRow = ctl.DataGridView1.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = "Gravity")
            row.Cells(1).Value = "3.7"
            ctl.btnApply.PerformClick()
        End Using
        Assert.Equal(3.7F, GlbMain.CMod.modelVariables.Gravity)
    End Sub

    <Fact>
    Public Sub ModelListViewRowPerFlowBar()
        ' Turning backslashes into slashes lets GetDirectoryName split the path on any platform,
        ' and the result is turned back to backslashes.
        Dim dir As String = Path.GetDirectoryName(GlbMain.CMod.fileName.Replace("\", "/")).Replace("/", "\")
        ' The flow bar's type file is written beside the model under a unique name, so runs do not
        ' overwrite each other.
        Dim bar As New Part(PartTypes.BaseTypeCreator.Create_FlowBar(dir & "\flowbar" & Guid.NewGuid.ToString("N") & ".adpt", False))
        Util.AddPart(bar)
        ' The SetTemperature part is added so the single-row assertion shows that the list view
        ' holds flow bars only.
        AddPart("SetTemperature")
        frm.ModelListViewToolStripMenuItem.PerformClick()
        Dim lv As ListView = Nothing
        Shown(Sub() lv = All(Docked("Model Listview")).OfType(Of ListView).Single())
        Assert.Equal(bar.GlobalKey, lv.Items.Cast(Of ListViewItem).Single().Text)
        ' Every row must fill all columns, with one subitem per column.
        Assert.Equal(lv.Columns.Count, lv.Items(0).SubItems.Count)
    End Sub


    <Fact>
    Public Sub CalculatorButtonOfPropertiesFormDocksCalculator()
        Dim prt As Part = AddPart("SetTemperature")
        prt.setUserPropVal("Temperature", "7")
        prt.ShowForm()
        Dim dck As DockContent = DockManager.UserPropsDockCont
        ' The calculator button is found as the only button with an image on the properties form.
        Shown(Sub() All(dck).OfType(Of Button).First(Function(b) b.Image IsNot Nothing).PerformClick())
        Assert.NotNull(Docked("Calculator"))
        ' The calculator is expected to be tied to the properties form's text box, so its result
        ' will go back there.
        Assert.Same(All(dck).OfType(Of TextBox).First(), GlbForms.currentCalc.txtValue)
        ' The box's current value "7" is expected to be copied into the calculator's expression.
        Assert.Equal("7", GlbForms.currentCalc.expression.Text)
    End Sub

    ' The ribbon's unit gallery converts the ambient box with this, then lists the presets in the new unit.
    <Fact>
    Public Sub AmbientUnitChangeConvertsTheBox()
        Dim c = GlbUnit.Unit.getUnit("Celsius", "temperature"), f = GlbUnit.Unit.getUnit("Fahrenheit", "temperature")
        Dim txt As String = "20"
        ' The text is passed by reference and converted in place: 20 °C becomes 20 × 9/5 + 32 = 68
        ' °F.
        Util.Convert_Value_From_Unit_AtoB(txt, c, f)
        Assert.Equal(68.0, CDbl(txt), 3)
        ' -40 is where the Celsius and Fahrenheit scales read the same, and the test expects -40
        ' back from the conversion into Fahrenheit.
        Assert.Equal(-40.0F, Util.Get_Value_From_SI(-40.0F, f), 3)
    End Sub

    ' A name that differs only in case is refused; a table pasted from the clipboard reaches the
    ' model whole; charting a value that does not parse reports it.
    <Fact>
    Public Sub PastedTableDuplicateNameAndUnparsedValue()
        frm.ShowModelTables()
        Dim ctl As ctlTable = All(Docked("Tables")).OfType(Of ctlTable).Single()
        Shown(Sub()
                  ctl.NameTextBox.Text = "tab1"
                  ctl.txtIVExpression.Text = "Ambient"
                  ' The first Apply creates "tab1" from two rows, so the name that follows has an
                  ' existing table to clash with.
                  ctl.setCell(1, 0, "0") : ctl.setCell(2, 0, "1")
                  ctl.ApplyButton.PerformClick()
                  ctl.dgvIVProps.Rows.Clear()
                  ' The clipboard holds three tab-separated rows; the last value "2*(" is
                  ' deliberately left unbalanced so that charting it fails later.
                  Clipboard.SetText("0" & vbTab & "5" & vbCrLf & "10" & vbTab & "7" & vbCrLf & "20" & vbTab & "2*(")
                  ' Paste starts at the current cell, column 1 of row 0, of the emptied grid.
                  ctl.dgvIVProps.CurrentCell = ctl.dgvIVProps.Item(1, 0)
                  ctl.btnPaste.PerformClick()
                  ' "TAB1" differs from "tab1" only in case; the test expects Apply to refuse it
                  ' with "Name already exists".
                  ctl.NameTextBox.Text = "TAB1"
                  ctl.ApplyButton.PerformClick()
                  ctl.NameTextBox.Text = "tab2"
                  ctl.ApplyButton.PerformClick()
                  ctl.rdbModify.Checked = True
                  ctl.cbotable.SelectedItem = GlbMain.CMod.tables(1)
                  ' Charting the pasted table is expected to report the parse error and open no
                  ' graph dock.
                  ctl.btnChart.PerformClick()
              End Sub)
        Assert.Equal({"tab1", "tab2"}, GlbMain.CMod.tables.Select(Function(t) t.name))
        ' All three pasted rows are kept, the unparsable value included, joined here as iv1:value
        ' pairs.
        Assert.Equal({"0:5", "10:7", "20:2*("}, GlbMain.CMod.tables(1).tableProps.Select(Function(p) p.iv1 & ":" & p.value))
        Assert.Null(Docked("tab2 Graph"))
        ' Only the first line of each kept message is compared; each text is split at the first CR
        ' or LF.
        Assert.Equal({"Name already exists", "Missing close parenthesis in '2*('"}, msgs.Select(Function(m) m.Split(vbCr(0), vbLf(0))(0)))
    End Sub

    ' A variable left empty in a load case is saved as an empty value, which the run's expansion
    ' of parametric values into load cases reads.
    <Fact>
    Public Sub EmptyValueInTwoLoadCasesReachesTheRun()
        frm.LoadCasesToolStripMenuItem.PerformClick()
        Dim f As frmLoadCases = Global.ELBEVEL.My.MyProject.Forms.frmLoadCases
        ' Two variables give each load case two values; index 0 is q1 and index 1 is q2.
        For Each v In {"q1", "q2"}
            f.txtAddVariable.Text = v
            f.btnAddVariable.PerformClick()
        Next
        ' The sweep from 1 to 2 with 0 intermediate steps is expected to expand into two cases,
        ' with q2 set to 1 and then 2.
        f.setCell(1, 1, "$PARA#1#2#0")
        ' With copying off, Run2 starts empty, so its q2 stays "".
        f.chkCopyFromDefaultLC.Checked = False
        f.txtNewLoadCase.Text = "Run2"
        f.btnAddLoadCase.PerformClick()
        f.btnSaveValues.PerformClick()
        f.Close()
        ' The run form is never shown; getEndLoadCases is called directly to expand the saved
        ' cases.
        Using run As New frmRun
            Dim lcs As List(Of GlbVariation.LoadCase) = run.getEndLoadCases(GlbMain.CMod.loadCases, GlbMain.CMod.expressionInfos)
            Assert.Equal({"", "", ""}, lcs.Select(Function(l) l.values(0)))
            ' The expansion gives three cases: the two from the sweep, then Run2. q1 is "" in all
            ' three, and q2 is "1", "2", "".
            Assert.Equal({"1", "2", ""}, lcs.Select(Function(l) l.values(1)))
        End Using
    End Sub

    ' Buttons click only while shown: the dock panel is lent to a shown form. Message boxes are
    ' answered by a timer that runs inside their modal loop, and their text kept.
    Private ReadOnly msgs As New List(Of String)
    Private Sub Shown(ByVal act As Action)
        ' The 100 ms timer keeps firing while a message box runs its own modal loop, so the tick
        ' can close the box and the blocked click can return.
        Using host As New Form, tmr As New Timer With {.Interval = 100}
            AddHandler tmr.Tick, Sub()
                                     ' The message box is found by its form type's name,
                                     ' MessageBoxForm; ToList takes a copy, because closing a box
                                     ' changes OpenForms during the loop.
                                     For Each b As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso x.GetType().Name = "MessageBoxForm").ToList()
                                         ' The box's text is read from the private field
                                         ' msgbox_text through reflection, so tests can assert on
                                         ' what the user would have seen.
                                         msgs.Add(b.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(b))
                                         ' Setting DialogResult on a modal form closes it, which
                                         ' answers the box with OK.
                                         b.DialogResult = DialogResult.OK
                                     Next
                                 End Sub
            host.Controls.Add(frm.DockPanel1)
            host.Show()
            tmr.Start()
            Try
                act()
            Finally
                ' The panel is handed back to frm in Finally, even when the action throws;
                ' otherwise disposing the host would dispose the panel along with its other
                ' controls.
                frm.Controls.Add(frm.DockPanel1)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The walk is recursive and depth-first: each control comes before its own descendants, and
    ''' nested panels are searched too.
    ''' </summary>
    Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
    End Function
End Class

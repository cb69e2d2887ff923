Imports ELBEVEL
Imports ELBEVEL.GlbUtility

''' <summary>
''' Start-up data on a new user's machine: the test host runs with HOME set to an emptied folder
''' (test.runsettings), so Documents\ELBEVEL and its materials folder do not exist before the run.
''' </summary>
Public Class ResourcesTests

    <Fact>
    Public Sub LoadSetupOnNewHomeWritesGlobalsAndLoadsUnitsFluidsAndUserFluidFile()
        ' Tests run before this one may have saved a setup into the test home.
        File.Delete(GetDocumentsPath() & GlbLoadSave.GLOBALS_FILENAME)
        GlbLoadSave.LoadSetup()
        Assert.True(File.Exists(GetDocumentsPath() & GlbLoadSave.GLOBALS_FILENAME))
        Assert.Equal("Celsius", GlbInterfaceSetup.iSetup.units.temperatureUnits(0).name)
        Dim air As GlbFluid.Fluid = GlbFluid.Fluid.getFluidFromName("Air")
        Assert.Equal(287.0F, air.getGasConst())
        Assert.Equal(5, air.fluidProps.Count)
        ' The default Fluid part's file, as the input writer looks it up (lower case).
        Assert.True(File.Exists(GetFluidsPath() & "user\air.prp"))
    End Sub

    <Fact>
    Public Sub FluidPickerListsShippedUserFluid()
        GlbLoadSave.LoadSetup()
        Dim sel As New ctlFluidSelect(Nothing, New GlbParts.Part())
        Assert.Contains("air", sel.lboxUserFluids.Items.Cast(Of Object).Select(Function(i) i.ToString()))
    End Sub

    <Fact>
    Public Sub SetPartsLocationWritesDefaultPartsThatTheLibraryLists()
        GlbLoadSave.LoadSetup()
        GlbApplication.appInfo.partsLocation = ""
        Dim frm As New formSystemDisplay
        frm.SetPartsLocation()
        Assert.Equal(6, Directory.GetFiles(PART_PATH & "\default", "*.adpt").Length)
        ' The library panel as the program loads it.
        GlbLoadSave.ClearParts()
        GlbLoadSave.LoadParts()
        Dim names = StartProgram().pnlPartReps.ListView1.Items.Cast(Of System.Windows.Forms.ListViewItem).Select(Function(i) i.Text).ToList()
        Assert.Contains("resistance", names)
        Assert.Contains("flowbar", names)
    End Sub

    <Fact>
    Public Sub FormsAndControlsReadTheirResources()
        Using f As New frmLicense("msg")
            Assert.NotNull(f.Icon)
        End Using
        Using f As New formWizardModel, g As New formWizardPart
            Assert.NotNull(f.Icon)
            Assert.NotNull(g.Icon)
        End Using
        Using c As New ctlCollapse
            Assert.Equal(2, c.ImageList1.Images.Count)
            Assert.NotNull(c.Button1.Image)
        End Using
        Using c As New ctlErrWarnListview, t As New ctlTaskListview
            Assert.Equal(2, c.ImageList1.Images.Count)
            Assert.Equal(2, t.ImageList1.Images.Count)
        End Using
    End Sub

End Class

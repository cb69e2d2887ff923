Imports ELBEVEL.GlbUtility

''' <summary>Solver runs as the Solver Manager starts them (GlbRun.RunModel) on an input in the
''' program's format (Data\two.inp: two flow bars between three end points, two sensors).</summary>
Public Class RunTests
    Private Shared ReadOnly TwoBars As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "two.inp"))

    ''' <summary>Writes the input under a fresh folder, names it in FNS_FName.dat and runs the solver.</summary>
    Private Shared Function Run(ByVal text As String) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "elbevel_run_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim inp As String = dir & "\two.inp"
        File.WriteAllText(inp, text)
        GlbMain.CMod = New GlbModel.Model
        RunSolver(inp)
        Return inp
    End Function

    <Fact>
    Public Sub RunResultsReadBackWhatTheInputSet()
        Dim res As GlbResults.Result = ReadBack(Run(TwoBars))
        Assert.Equal({40.0F, 35.5F}, res.flowbarResults.Select(Function(f) f.temp(2)))
        Assert.Equal({200000.0F, 150000.0F, 101325.0F}, res.endpointResults.Select(Function(e) e.pressure))
        Assert.Equal(0.2F, res.flowbarResults(0).velocity(0), 5)
        Assert.Equal(10.0F, res.resInter.timeSteps.Last())   ' TEND
    End Sub

    <Fact>
    Public Sub MissingFluidFileGivesErrorLogAndNoResult()
        Dim inp As String = Run(TwoBars.Replace("1             1           Water", "1             2           ""/nowhere/missing.fld"""))
        Assert.False(File.Exists(Util.getFileNameWOextFromFileName(inp) & ".OUT"))
        Assert.Contains("missing.fld", File.ReadAllText(Util.getFilePathFromFileName(inp) & "\Error.log"))
    End Sub
End Class

Imports System.Windows.Forms
Imports ELBEVEL
Imports ELBEVEL.GlbUtility

<Assembly: BoxesEndInTime>

''' <summary>What tests of the run need of the program behind the licence check.</summary>
Public Module TestProgram
    ''' <summary>The main form's default instance, made but never shown: its status line is what DoCmd writes.</summary>
    Public Sub MakeMainForm()
        Dim f As formSystemDisplay = Global.ELBEVEL.My.MyProject.Forms.formSystemDisplay
    End Sub

    ''' <summary>
    ''' What the main form's Load runs after the licence check (InitializeADFlo's LoadSetup and
    ''' LoadAppInfo, then SetPartsLocation), on the never-shown main form; once per test process.
    ''' </summary>
    Public Function StartProgram() As formSystemDisplay
        Dim frm As formSystemDisplay = Global.ELBEVEL.My.MyProject.Forms.formSystemDisplay
        If Not started Then
            GlbLoadSave.LoadSetup()
            GlbApplication.LoadAppInfo()
            frm.SetPartsLocation()
            started = True
        End If
        Return frm
    End Function
    Private started As Boolean

    ''' <summary>Names the files in FNS_FName.dat and runs the solver as the Solver Manager does.</summary>
    Public Sub RunSolver(ByVal inp As String)
        GlbRun.clsInput.Create_FName(inp, "\")
        Directory.SetCurrentDirectory(GetAppDataPath())
        GlbRun.RunModel(True, inp, False)
    End Sub

    ''' <summary>ViewResults' reading: the input appended to the .OUT, then ReadResults.</summary>
    Public Function ReadBack(ByVal inp As String) As GlbResults.Result
        Dim outFile As String = Util.getFileNameWOextFromFileName(inp) & ".OUT"
        File.AppendAllText(outFile, File.ReadAllText(inp))
        Dim res As New GlbResults.Result
        res.ReadResults(outFile)
        Return res
    End Function

    ''' <summary>Runs xdotool (keys and window search on the test display) and gives what it printed.</summary>
    Public Function Xdo(ByVal args As String) As String
        Do
            Using p As Process = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
                Dim errs As Threading.Tasks.Task(Of String) = p.StandardError.ReadToEndAsync()
                Dim out As String = p.StandardOutput.ReadToEnd().Trim()
                p.WaitForExit()
                ' A window that closes while a search walks the window tree fails the whole search
                ' (BadWindow) with a partial list: the search is made again.
                If Not (args.StartsWith("search") AndAlso errs.Result.Contains("BadWindow")) Then Return out
            End Using
        Loop
    End Function

    ''' <summary>Answers the program's Yes/No question or message box with its default button while act runs.</summary>
    Public Sub Answering(ByVal act As Action)
        Dim done As Boolean = False
        Dim t As Threading.Tasks.Task = Threading.Tasks.Task.Run(Sub()
                                                                     Do Until done
                                                                         Threading.Thread.Sleep(700)
                                                                         If Not done Then Xdo("key Return")
                                                                     Loop
                                                                 End Sub)
        Try
            act()
        Finally
            done = True
            t.Wait()
        End Try
    End Sub
End Module

''' <summary>
''' A box that no helper answered would hold its test for ever: from two minutes into a test, each box
''' its thread shows is closed (the program reads Cancel) and the test fails instead.
''' </summary>
Public Class BoxesEndInTime
    Inherits Xunit.Sdk.BeforeAfterTestAttribute
    Private ui As Control
    Private closer As Threading.Timer
    Private closed As Boolean

    Public Overrides Sub Before(ByVal methodUnderTest As Reflection.MethodInfo)
        ui = New Control
        Dim h As IntPtr = ui.Handle   ' made on the test's thread, whose boxes its Invoke reaches
        closed = False
        closer = New Threading.Timer(Sub() ui.BeginInvoke(Sub()
                                                               For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
                                                                   closed = True
                                                                   f.Close()
                                                               Next
                                                           End Sub), Nothing, 120000, 2000)
    End Sub

    Public Overrides Sub After(ByVal methodUnderTest As Reflection.MethodInfo)
        closer.Dispose()
        Assert.False(closed, "A box was left unanswered: closed after two minutes.")
    End Sub
End Class

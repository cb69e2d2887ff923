Imports ELBEVEL

<Collection("VendorServer")>
Public Class UpdateTests
    ''' <summary>
    ''' xUnit builds a new instance of the class for every test, so each test gets its own
    ''' serverDir.
    ''' </summary>
    Private ReadOnly serverDir As String = NewFolder()

    <Fact>
    Public Sub NeededFilesAreThoseOfNewerVersionsUpToInstall()
        Dim versionFile As String = Path.Combine(serverDir, "version.txt")
        ' With 2.0.10 installed, only the 2.1.0 and 2.0.11 lines are newer, giving b, c, a with b
        ' listed once. The equal 2.0.10 line, the INSTALL line and the older 2.0.8 line add
        ' nothing.
        File.WriteAllLines(versionFile, {"2.1.0 b.dll c.dll", "2.0.11 a.dll b.dll", "2.0.10 old.dll", "INSTALL setup.exe", "2.0.8 older.dll"})
        Dim upd As New TES_Update.Form1
        upd.installedVersion = "2.0.10"
        Assert.Equal({"b.dll", "c.dll", "a.dll"}, upd.GetNeededFiles(versionFile))
        ' 2.0.9 must count as older than 2.0.10, so the version parts are compared as numbers, not
        ' as text. That brings in old.dll, while 2.0.8 still stays out.
        upd.installedVersion = "2.0.9"
        Assert.Equal({"b.dll", "c.dll", "a.dll", "old.dll"}, upd.GetNeededFiles(versionFile))
        ' A blank line in version.txt is skipped without ending the read.
        File.WriteAllLines(versionFile, {"2.1.0 b.dll", "", "2.0.11 a.dll"})
        Assert.Equal({"b.dll", "a.dll"}, upd.GetNeededFiles(versionFile))
    End Sub

    <Fact>
    Public Sub UpdaterInstallsTheNewerFilesIntoItsProgramFolder()
        ' The updater looks for version.txt and the files under tesuite/download on the server.
        Dim download As String = Path.Combine(serverDir, "tesuite/download")
        Directory.CreateDirectory(download)
        File.WriteAllLines(Path.Combine(download, "version.txt"), {"2.0.11 ELBEVEL.exe", "2.0.10 old.dll"})
        File.WriteAllText(Path.Combine(download, "ELBEVEL.exe"), "new program")
        File.WriteAllText(Path.Combine(download, "old.dll"), "old")
        ' The updater runs from a copy in a program folder of its own.
        Dim progDir As String = NewFolder()
        Dim exe As String = Path.Combine(progDir, "ELBEVEL_Update.exe")
        File.Copy(GetType(TES_Update.Form1).Assembly.Location, exe)
        Dim server = StartServer(serverDir)
        ' The domain's base directory is progDir, and the instance is created from the copied exe
        ' there, so that folder is where the updater installs.
        Dim dom As AppDomain = AppDomain.CreateDomain("update", Nothing, progDir, "", False)
        Try
            Dim upd = CType(dom.CreateInstanceFromAndUnwrap(exe, "TES_Update.Form1"), TES_Update.Form1)
            upd.installedVersion = "2.0.10"
            upd.DownloadLatestVersion()
        Finally
            AppDomain.Unload(dom)
            server.Stop()
        End Try
        Assert.Equal("new program", File.ReadAllText(Path.Combine(progDir, "ELBEVEL.exe")))
        ' old.dll is listed only at the installed version 2.0.10, so it is never fetched.
        Assert.False(File.Exists(Path.Combine(progDir, "old.dll")))
    End Sub

    ''' <summary>After updating, the updater starts the ELBEVEL.exe of its program folder by a path joined with the system's separator (Mono finds the program's assemblies by it).</summary>
    <Fact>
    Public Sub UpdaterRestartsTheProgramFromItsProgramFolder()
        ' GetTESLocation's result is joined by plain concatenation, so it must already end with a
        ' separator.
        Dim target As String = New TES_Update.Form1().GetTESLocation() & "ELBEVEL.exe"
        Assert.Equal(Path.Combine(Path.GetDirectoryName(GetType(formSystemDisplay).Assembly.Location), "ELBEVEL.exe"), target)
        Assert.True(File.Exists(target))
    End Sub

    <Theory>
    <InlineData("2.0.10 release", True)>
    <InlineData("2.1.0", False)>
    Public Sub ProgramIsUpToDateUnlessTheServerHasANewerVersion(ByVal versionLine As String, ByVal upToDate As Boolean)
        Directory.CreateDirectory(Path.Combine(serverDir, "suite/download"))
        File.WriteAllText(Path.Combine(serverDir, "suite/download/version.txt"), versionLine & vbNewLine)
        ' The form is made without running its constructor, so no window or controls exist, yet
        ' IsVersionUpToDate still works.
        Dim main = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(formSystemDisplay)), formSystemDisplay)
        Dim server = StartServer(serverDir)
        Try
            Assert.Equal(upToDate, main.IsVersionUpToDate())
        Finally
            server.Stop()
        End Try
    End Sub
End Class

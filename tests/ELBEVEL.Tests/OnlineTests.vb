Imports ELBEVEL
Imports ELBEVEL.GlbUtility

Friend Module VendorServer
    ''' <summary>
    ''' Starts the web server stand-in on a free loopback port and sends the requests of this
    ''' process to it, as http_proxy does for the programs.
    ''' </summary>
    Function StartServer(ByVal folder As String) As Net.HttpListener
        ' Port 0 lets the system pick a free port. The probe is stopped at once so the server can
        ' bind that port next.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        ' The variable serves programs that are started from here, and DefaultWebProxy serves
        ' WebRequest calls in this process; both point at the loopback port.
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & port)
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & port)
        Return WebServer.WebServer.Start(folder, port)
    End Function

    Function NewFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        Return dir
    End Function
End Module

''' <summary>
''' Tests in one xUnit collection do not run in parallel, which matters because they share the proxy
''' settings and PART_PATH.
''' </summary>
<Collection("VendorServer")>
Public Class OnlineTests
    Implements IDisposable
    Private ReadOnly serverDir As String = NewFolder()
    Private ReadOnly libraryPath As String

    ''' <summary>The server offers a flow bar part named valve; the library is an empty folder.</summary>
    Public Sub New()
        StartProgram()
        ' PART_PATH is global, so its value is kept here and put back in Dispose after each test.
        libraryPath = PART_PATH
        Directory.CreateDirectory(Path.Combine(serverDir, "suite/parts"))
        PartTypes.BaseTypeCreator.Create_FlowBar(Path.Combine(serverDir, "suite/parts/valve.adpt"), False)
        ' parts.txt is the server's index, with one file name per line.
        File.WriteAllText(Path.Combine(serverDir, "suite/parts/parts.txt"), "valve.adpt" & vbNewLine)
        PART_PATH = NewFolder()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        PART_PATH = libraryPath
    End Sub

    <Fact>
    Public Sub OfferedPartIsListedAndDownloadedIntoTheLibrary()
        Dim server = StartServer(serverDir)
        Try
            ' The listing comes from the server's parts.txt, so valve.adpt is the only entry.
            Dim listParts = GlbOnlineParts.GetAvailablePartFiles(GlbOnlineParts.GetPartInfoAndLocation(False), False)
            Assert.Equal("valve.adpt", Assert.Single(listParts).ToString)
            listParts(0).DownloadFile()
        Finally
            ' Stopping the server in Finally frees the port even when an assertion fails.
            server.Stop()
        End Try
        ' The library as Download Parts reloads it.
        GlbLoadSave.ClearParts()
        GlbLoadSave.LoadParts()
        Assert.Contains("valve", StartProgram().pnlPartReps.ListView1.Items.Cast(Of System.Windows.Forms.ListViewItem).Select(Function(i) i.Text))
    End Sub

    <Fact>
    Public Sub PartUploadedFromTheLibraryArrivesOnTheServer()
        Dim part As String = Path.Combine(PART_PATH, "pump.adpt")
        File.WriteAllText(part, "<pump/>")
        Dim server = StartServer(serverDir)
        Try
            Util.UploadFile(part)
        Finally
            server.Stop()
        End Try
        ' The upload lands under suite/userparts, which is apart from the suite/parts folder
        ' offered for download.
        Assert.Equal("<pump/>", File.ReadAllText(Path.Combine(serverDir, "suite/userparts/pump.adpt")))
    End Sub

    <Fact>
    Public Sub DownloadWithTheServerDownFailsAndLeavesTheLibrary()
        ' After the stop, the proxy points at a port nobody listens on, so the download cannot
        ' connect.
        StartServer(serverDir).Stop()
        Assert.ThrowsAny(Of Exception)(Sub() Call New GlbOnlineParts.DownloadParts("valve.adpt", False).DownloadFile())
        ' The failed download leaves no file at all, not even a partial one, in the empty library.
        Assert.Empty(Directory.GetFileSystemEntries(PART_PATH))
    End Sub
End Class

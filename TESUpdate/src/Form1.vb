Imports System.Threading
''' <summary>
''' Waits for the ELBEVEL process to exit and then updates the installation. The installed version
''' is passed as the only command-line argument. The code downloads a version manifest into a
''' per-user TES folder under local application data, and picks the files listed for versions newer
''' than the installed one. It downloads each of those files into that folder and then copies them
''' over the install directory. Control runs from the Load handler into DownloadLatestVersion, which
''' calls GetVersionInfoLocation, GetNeededFiles and isReadInGreaterThanVersion in turn, with a
''' permission demand before each download. In every case, Load finally relaunches ELBEVEL.exe and
''' ends the updater.
''' </summary>
Public Class Form1
    Public Const versionInfoLocation As String = "http://www.vendor.example/tesuite/download/version.txt"
    Public Const tesuiteDownloadLocation As String = "http://www.vendor.example/tesuite/download/"

    ''' <summary>
    ''' Must be set before DownloadLatestVersion runs, because every manifest version is compared
    ''' against it.
    ''' </summary>
    Public installedVersion As String = ""

    Public Function GetTESLocation() ' parametrized path
        ' The trailing separator lets callers append file names directly, as in the relaunch and
        ' copy steps.
        Return My.Application.Info.DirectoryPath & IO.Path.DirectorySeparatorChar ' parametrized path
    End Function

    ''' <summary>
    ''' Staged downloads are kept here. The folder is created on first use and returned with a
    ''' trailing backslash so that names can be appended.
    ''' </summary>
    Public Function GetAppDataPath() As String
        ' Retrieves the User ApplicationData directory
        Dim dstr As String = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        ' Combines it with the "TES" directory
        Dim path As String = dstr & "\TES"
        ' If that directory does not currently exist.
        If Not System.IO.Directory.Exists(path) Then
            ' Create it
            System.IO.Directory.CreateDirectory(path)
        End If
        ' return the path
        Return path & "\"
    End Function

    Private Sub UnzipTest()
        Dim path As String = "C:\TES\Document.zip"

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Showing the form and pumping messages lets it paint before the blocking wait below.
            Me.Show()
            Application.DoEvents()

            Dim timeout As Boolean = True
            Dim tlimit As Integer = 0
            ' Polls every 100 ms. If the 101st check still finds ELBEVEL running (about ten
            ' seconds), it shows a message and ends the program.
            While timeout
                timeout = IsTESOpen()
                If timeout Then
                    System.Threading.Thread.Sleep(100)
                    tlimit += 1
                    If tlimit > 100 Then
                        MsgBox("Unable to update because TES process is still open.")
                        End
                    End If
                End If
            End While

            Dim args As String() = System.Environment.GetCommandLineArgs()

            ' Element 0 is the updater's own path, so exactly one extra argument is treated as the
            ' installed version. With any other count nothing is downloaded, but ELBEVEL is still
            ' relaunched.
            If args.Length = 2 Then
                Application.DoEvents()
                Dim iversVar As String = args(1)

                installedVersion = iversVar
                DownloadLatestVersion()
                Application.DoEvents()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace)
        Finally
            ' Reached after the normal path and after a caught exception, so the main program
            ' restarts even when an update fails.
            Call Shell(GetTESLocation() & "ELBEVEL.exe")

            End
        End Try
    End Sub

    Public Function GetVersionInfoLocation() As String
        Dim versionFileDestination As String = ""
        Dim versionFilePath As String = GetAppDataPath() & "version.txt"
        ' Removing any old copy first means the existence check below reflects only this download.
        ' An empty string is returned if the file is absent.
        If IO.File.Exists(versionFilePath) Then IO.File.Delete(versionFilePath)

        GetDownloadPermission()
        My.Computer.Network.DownloadFile(versionInfoLocation, versionFilePath)

        If IO.File.Exists(versionFilePath) Then versionFileDestination = versionFilePath
        Return versionFileDestination
    End Function

    Public Function GetNeededFiles(ByVal versionInfoFileLoc As String) As List(Of String)
        Dim neededFiles As List(Of String) = New List(Of String)
        ' Each non-blank line is a version followed by space-separated file names. Scanning stops
        ' at a line whose first token starts with INSTALL, or at the first version not greater
        ' than installedVersion, so newer versions must come first. Example: with installed
        ' version 1.2.0 and lines "1.3.0 a.dll b.exe", "1.2.5 a.dll", "1.2.0 c.dll", the result is
        ' a.dll and b.exe, and scanning stops at the third line.
        Dim strLines() As String = System.IO.File.ReadAllLines(versionInfoFileLoc)
        Dim needsChecked As Boolean = True
        Dim i As Integer = 0
        While i < strLines.Length AndAlso needsChecked <> False
            Dim strline As String = strLines(i)
            Dim splitted() As String = strline.Split(New Char() {" "c}, System.StringSplitOptions.RemoveEmptyEntries)
            If splitted.Length = 0 Then i += 1 : Continue While
            Dim versonCheckStr As String = splitted(0)
            If versonCheckStr.ToUpper.StartsWith("INSTALL") Then Exit While
            needsChecked = isReadInGreaterThanVersion(versonCheckStr, installedVersion)
            If needsChecked Then
                For fileIndex As Integer = 1 To splitted.Length - 1
                    Dim fileToAdd As String = splitted(fileIndex)
                    ' Rooted names and names with a ".." segment are skipped, which keeps targets
                    ' inside the staging and install folders. A file listed under several versions
                    ' is added once.
                    If System.IO.Path.IsPathRooted(fileToAdd) OrElse Array.IndexOf(fileToAdd.Split("\"c, "/"c), "..") >= 0 Then Continue For
                    If Not neededFiles.Contains(fileToAdd) Then neededFiles.Add(fileToAdd)
                Next
            End If
            i += 1
        End While
        Return neededFiles
    End Function

    Public Sub DownloadLatestVersion()
        Dim versionInfoFile = GetVersionInfoLocation()
        If System.IO.File.Exists(versionInfoFile) Then
            Dim tesPath As String = GetTESLocation()
            Dim tesDownloadLoc As String = tesuiteDownloadLocation

            Dim appDataPath As String = GetAppDataPath()
            Dim filesToDL As List(Of String) = GetNeededFiles(versionInfoFile)
            GetDownloadPermission()
            For Each dlFile As String In filesToDL
                ' Arguments are blank credentials, a visible progress dialog, a 10000 ms timeout
                ' and overwrite enabled.
                My.Computer.Network.DownloadFile(tesDownloadLoc & dlFile, appDataPath & dlFile, "", "", True, 10000, True, FileIO.UICancelOption.DoNothing)
            Next


            ' Every download finishes before any copy, so a failed download throws before the
            ' install directory changes. A failed copy can leave only some files replaced.
            Try
                For Each dlFile As String In filesToDL
                    System.IO.File.Copy(appDataPath & dlFile, tesPath & dlFile, True)
                Next
            Catch ioex As Exception
                MsgBox("Unable to copy files from directory < " & appDataPath & " > to Installation directory < " & tesPath & " >." &
                       " Please manually copy the files into the application directory, check file permissions, or contact TES." &
                       vbCrLf & vbCrLf & ioex.Message, MsgBoxStyle.Critical)
            End Try

        End If

    End Sub

    Public Function IsTESOpen() As Boolean
        Dim IsTESOpenV As Boolean = False
        Dim plist As Process() = System.Diagnostics.Process.GetProcesses
        Dim n = ""
        For Each p As Process In plist
            n += p.ProcessName & vbCrLf
            ' Compares against the name without extension, case-sensitively, and stops at the
            ' first match.
            If p.ProcessName = "ELBEVEL" Then
                IsTESOpenV = True
                Exit For
            End If
        Next
        Return IsTESOpenV
    End Function

    ''' <summary>
    ''' Returns True only when readInVersion is strictly greater, comparing major, then minor, then
    ''' sub as integers. Missing parts count as zero, so "2.1" against "2.1.0" is False, while
    ''' "1.10" against "1.9" is True because 10 &gt; 9. Non-numeric parts make CInt throw.
    ''' </summary>
    Public Function isReadInGreaterThanVersion(readInVersion As String, strVersionToBeGT As String) As Boolean
        Dim Vmajor1 As Integer
        Dim Vminor1 As Integer
        Dim Vsub1 As Integer

        If readInVersion Is Nothing Then
            Return False
        Else
            Dim Vmajor2 As Integer
            Dim Vminor2 As Integer
            Dim Vsub2 As Integer

            Dim v1Arr() = readInVersion.Split(New Char() {"."c}, System.StringSplitOptions.RemoveEmptyEntries)
            Dim v2Arr() = strVersionToBeGT.Split(New Char() {"."c}, System.StringSplitOptions.RemoveEmptyEntries)

            Vmajor1 = CInt(v1Arr(0))
            Vmajor2 = CInt(v2Arr(0))
            'if major is < then it is less
            If Vmajor1 < Vmajor2 Then Return False
            If Vmajor1 > Vmajor2 Then Return True

            'compare the minor
            If v1Arr.Length > 1 Then
                Vminor1 = CInt(v1Arr(1))
                If v1Arr.Length > 2 Then
                    Vsub1 = CInt(v1Arr(2))
                End If
            End If
            If v2Arr.Length > 1 Then
                Vminor2 = CInt(v2Arr(1))
                If v2Arr.Length > 2 Then
                    Vsub2 = CInt(v2Arr(2))
                End If
            End If

            'compare the minor
            If Vminor1 < Vminor2 Then Return False
            If Vminor1 > Vminor2 Then Return True

            'compare the sub
            If Vsub1 <= Vsub2 Then Return False
            If Vsub1 > Vsub2 Then Return True
        End If

    End Function

    Public Sub GetDownloadPermission()
        Dim regex As New System.Text.RegularExpressions.Regex("http://www\.vendor\.example/.*")
        Dim wp As New System.Net.WebPermission(Net.NetworkAccess.Connect, regex)
        ' Throws a security exception if the running code may not connect to URLs matching the
        ' pattern, which stops the download before it starts.
        wp.Demand()
    End Sub
End Class

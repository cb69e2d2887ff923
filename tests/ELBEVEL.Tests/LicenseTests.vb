Imports ELBEVEL

Public Class LicenseTests

    <Fact>
    Public Sub GuiPermissionWithoutLicenceFileRefuses()
        Dim msg As String = GlbLicense.Get_GUI_Permission()
        Assert.NotEqual("", msg)
        Assert.True(GlbUtility.Util.isNotLicensed())
    End Sub

    ''' <summary>
    ''' GardeRia run as the solver runs it, in an empty home: its message box is answered with a key
    ''' press, then it writes licerr.txt and exits with 2.
    ''' </summary>
    <Fact>
    Public Sub GardeRiaWithoutLicenceExitsWithTwo()
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "GardeRia.exe")
        Dim licErr As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "licerr.txt")
        File.Delete(licErr)
        Dim home As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim psi As New ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False}
        psi.EnvironmentVariables("HOME") = home
        Using p As Process = Process.Start(psi)
            For i = 1 To 60
                If p.WaitForExit(500) Then Exit For
                If Xdo("search --name ^ELBEVEL$") <> "" Then Xdo("key Return")
            Next
            Assert.True(p.WaitForExit(5000))
            Assert.Equal(2, p.ExitCode)
        End Using
        Assert.Equal("Solver is not licensed", File.ReadAllText(licErr))
    End Sub

End Class

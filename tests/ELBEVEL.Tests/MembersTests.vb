Imports System.Drawing
Imports ELBEVEL
Imports ELBEVEL.GlbUtility

Public Class MembersTests
    <Fact>
    Public Sub FilePathAndNameSplitOnEitherSeparator()
        ' Forward slashes and backslashes both end the folder part, and the path comes back
        ' without its trailing separator.
        Assert.Equal("/home/u/models", Util.getFilePathFromFileName("/home/u/models/pump.v2.adfl"))
        ' With False the name loses everything from its first dot, so pump.v2.adfl gives pump;
        ' with True, as below, the extension stays.
        Assert.Equal("pump", Util.getNameFromFileName("/home/u/models/pump.v2.adfl", False))
        Assert.Equal("C:\models", Util.getFilePathFromFileName("C:\models\pump.adfl"))
        Assert.Equal("pump.adfl", Util.getNameFromFileName("C:\models\pump.adfl", True))
    End Sub

    <Fact>
    Public Sub ResistanceIsDrawnAsZigZag()
        GlbApplication.appInfo = New GlbApplication.ApplicationInfo()
        Dim draw As New GlbDraw.ADSimDraw(Nothing, Nothing)
        Dim zig As Image = New Bitmap(200, 100), line As Image = New Bitmap(200, 100)
        ' Both images get the same stroke from (10,50) to (190,50), so any pixel difference comes
        ' from the zig-zag alone.
        draw.DrawZigZag(zig, Pens.Black, 10, 50, 190, 50)
        draw.DrawLine(line, Pens.Black, 10, 50, 190, 50)
        Dim zb = CType(zig, Bitmap), lb = CType(line, Bitmap)
        ' Leads stay on the line; the middle third leaves it.
        Assert.Equal(lb.GetPixel(20, 50), zb.GetPixel(20, 50))
        ' Rows 47 and 53 lie three pixels either side of the line; x from 70 to 129 is the middle
        ' third of the 10 to 190 span, where the zig-zag must paint some of them and the plain
        ' line none.
        Dim offLine = Enumerable.Range(70, 60).Count(Function(x) zb.GetPixel(x, 47).A > 0 OrElse zb.GetPixel(x, 53).A > 0)
        Assert.True(offLine > 5)
        Assert.Equal(0, Enumerable.Range(70, 60).Count(Function(x) lb.GetPixel(x, 47).A > 0))
    End Sub
End Class

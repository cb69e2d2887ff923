Imports System.Resources
Imports System.Text.RegularExpressions

Public Class RibbonTests
    ' The ribbon's WPF types cannot be loaded here, so the Handles clauses are read from the class's
    ' compiled source files and the names from the view's BAML embedded in ELBEVEL.exe.
    <Fact>
    Public Sub EveryHandlesTargetIsANamedControlOfTheCompiledView()
        Dim baml As String = Nothing
        Using rr As New ResourceReader(GetType(ELBEVEL.GlbUtility).Assembly.GetManifestResourceStream("ELBEVEL.g.resources"))
            For Each en As DictionaryEntry In rr
                If CStr(en.Key) = "elbevelribbon.baml" Then
                    Dim ms As New MemoryStream() : DirectCast(en.Value, Stream).CopyTo(ms)
                    baml = Text.Encoding.GetEncoding(28591).GetString(ms.ToArray())
                End If
            Next
        End Using
        Assert.NotNull(baml)

        Dim dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not Directory.Exists(Path.Combine(dir.FullName, "ELBEVEL")) : dir = dir.Parent : End While
        Dim src As String = Path.Combine(dir.FullName, "ELBEVEL", "src")
        Dim removed As String = File.ReadAllText(Path.Combine(src, "ELBEVEL.vbproj"))
        Dim targets As New HashSet(Of String)
        For Each f In Directory.GetFiles(src, "*.vb")
            Dim code As String = File.ReadAllText(f).Replace(" _" & vbLf, " ").Replace(" _" & vbCrLf, " ")
            If Not code.Contains("Class ELBEVELRibbon") OrElse removed.Contains("Compile Remove=""" & Path.GetFileName(f)) Then Continue For
            For Each m As Match In Regex.Matches(code, "\)\s+Handles\s+([\w., ]+)")
                For Each ev In m.Groups(1).Value.Split(","c) : targets.Add(ev.Trim().Split("."c)(0)) : Next
            Next
        Next
        Assert.True(targets.Count > 100)
        ' BAML stores each x:Name as a length-prefixed string.
        Assert.Empty(targets.Where(Function(n) Not baml.Contains(ChrW(n.Length) & n)))
    End Sub
End Class

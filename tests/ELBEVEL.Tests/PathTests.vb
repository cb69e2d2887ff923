Imports ELBEVEL.GlbUtility

Public Class PathTests
    <Fact>
    Public Sub FilePathAndNameSplitOnEitherSeparator()
        Assert.Equal("C:\models", Util.getFilePathFromFileName("C:\models\a.adfl"))
    End Sub
End Class

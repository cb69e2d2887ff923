Partial Module GlbReports
    Public Sub CreateImagesAndReport(ByVal rInfo As GlbReports.reportInfo, ByVal makeWordDoc As Boolean, ByVal makeWebPage As Boolean)
    End Sub
End Module

Public Module GlbOnlineParts
    Public Class DownloadParts
        Public Sub DownloadFile()
        End Sub
    End Class
    Public Function GetAvailablePartFiles(ByVal partLoc As String, ByVal blnUserParts As Boolean) As List(Of DownloadParts)
        Return Nothing
    End Function
    Public Function GetPartInfoAndLocation(ByVal blnUserParts As Boolean) As String
        Return Nothing
    End Function
    Public Sub UploadPartFile(ByVal filename As String)
    End Sub
End Module

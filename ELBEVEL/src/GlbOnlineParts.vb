''' <summary>
''' Parts offered on the vendor's web server: each parts folder (library parts, user parts) holds
''' parts.txt, one part file name a line, beside the part files. Uploaded parts go to the user parts.
''' </summary>
Public Module GlbOnlineParts
    Private Const partsLocation As String = "http://www.vendor.example/suite/parts/"
    Private Const userPartsLocation As String = "http://www.vendor.example/suite/userparts/"

    Private Function GetServerLocation(ByVal blnUserParts As Boolean) As String
        Return If(blnUserParts, userPartsLocation, partsLocation)
    End Function

    ''' <summary>
    ''' Downloads the parts list of the server into the app data folder and returns its location.
    ''' </summary>
    Public Function GetPartInfoAndLocation(ByVal blnUserParts As Boolean) As String
        Dim partInfoFile As String = GetAppDataPath() & If(blnUserParts, "userparts.txt", "parts.txt")
        GlbLicense.GetDownloadPermission()
        My.Computer.Network.DownloadFile(GetServerLocation(blnUserParts) & "parts.txt", partInfoFile, "", "", False, 10000, True)
        Return partInfoFile
    End Function

    Public Function GetAvailablePartFiles(ByVal partLoc As String, ByVal blnUserParts As Boolean) As List(Of DownloadParts)
        Dim listParts As New List(Of DownloadParts)
        For Each line As String In IO.File.ReadAllLines(partLoc)
            If line.Trim <> "" Then listParts.Add(New DownloadParts(line.Trim, blnUserParts))
        Next
        Return listParts
    End Function

    Public Sub UploadPartFile(ByVal filename As String)
        GlbLicense.GetDownloadPermission()
        My.Computer.Network.UploadFile(filename, userPartsLocation, "", "", False, 100000)
    End Sub

    Public Class DownloadParts
        Public partFile As String
        Public isUserPart As Boolean

        Public Sub New(ByVal partFile As String, ByVal isUserPart As Boolean)
            Me.partFile = partFile
            Me.isUserPart = isUserPart
        End Sub

        ''' <summary>
        ''' Fetches the part file into the top folder of the parts library.
        ''' </summary>
        Public Sub DownloadFile()
            My.Computer.Network.DownloadFile(GetServerLocation(isUserPart) & partFile, PART_PATH & "\" & partFile, "", "", False, 10000, True)
        End Sub

        Public Overrides Function ToString() As String
            Return partFile
        End Function
    End Class
End Module

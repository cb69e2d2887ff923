Namespace My
    ' Mono's Visual Basic runtime cannot make the progress dialog of Network.DownloadFile with
    ' showUI (its MyProgressDialog never builds its controls: NullReferenceException), so under
    ' Mono the updater's downloads run without that dialog.
    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property Network As UpdateNetwork = New UpdateNetwork
    End Class

    Friend Class UpdateNetwork
        Inherits Devices.Network
        Public Overloads Sub DownloadFile(ByVal address As String, ByVal destinationFileName As String, ByVal userName As String, ByVal password As String, ByVal showUI As Boolean, ByVal connectionTimeout As Integer, ByVal overwrite As Boolean, ByVal onUserCancel As FileIO.UICancelOption)
            MyBase.DownloadFile(address, destinationFileName, userName, password, showUI AndAlso Type.GetType("Mono.Runtime") Is Nothing, connectionTimeout, overwrite, onUserCancel)
        End Sub
    End Class
End Namespace

' Stand-in for the vendor's web server www.vendor.example, which cannot be had here. It serves the
' files of a folder (GET: the URL path is the path below the folder), e.g. the update files
' (suite/download/version.txt, tesuite/download/...) and the online parts, and stores the files
' uploaded to it (POST multipart/form-data, as My.Computer.Network.UploadFile sends) in the folder
' of the URL path. The licence request (suite_license.php) is refused. Programs reach it through
' http_proxy=http://127.0.0.1:PORT, so requests come with the absolute URI.
' Start: mono WebServer.exe <folder> <port>
Public Module WebServer

    Sub Main(ByVal args() As String)
        Start(args(0), CInt(args(1)))
        Console.WriteLine("Serving " & args(0) & " on port " & args(1))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Function Start(ByVal folder As String, ByVal port As Integer) As HttpListener
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://+:" & port & "/")
        listener.Start()
        Dim t As New Threading.Thread(Sub() Serve(listener, folder))
        t.IsBackground = True
        t.Start()
        Return listener
    End Function

    Private Sub Serve(ByVal listener As HttpListener, ByVal folder As String)
        While listener.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = listener.GetContext()
            Catch ex As Exception
                Exit Sub
            End Try
            Dim req As HttpListenerRequest = ctx.Request
            Dim resp As HttpListenerResponse = ctx.Response
            Dim localPath As String = Path.Combine(folder, Uri.UnescapeDataString(req.Url.AbsolutePath.TrimStart("/"c)))
            Try
                If req.Url.AbsolutePath.EndsWith("suite_license.php") Then
                    resp.StatusCode = 403
                ElseIf req.HttpMethod = "POST" Then
                    SaveUpload(req, localPath)
                ElseIf File.Exists(localPath) Then
                    Dim bytes() As Byte = File.ReadAllBytes(localPath)
                    resp.ContentLength64 = bytes.Length
                    resp.OutputStream.Write(bytes, 0, bytes.Length)
                Else
                    resp.StatusCode = 404
                End If
            Catch ex As Exception
                resp.StatusCode = 500
            End Try
            Console.WriteLine(req.HttpMethod & " " & req.Url.ToString & " " & resp.StatusCode)
            resp.Close()
        End While
    End Sub

    ' Stores the file part of a multipart/form-data body under its own file name, in the folder
    ' the URL path names.
    Private Sub SaveUpload(ByVal req As HttpListenerRequest, ByVal localPath As String)
        Dim body As New MemoryStream
        req.InputStream.CopyTo(body)
        Dim latin As Text.Encoding = Text.Encoding.GetEncoding(28591)
        Dim content As String = latin.GetString(body.ToArray)
        Dim boundary As String = "--" & req.ContentType.Substring(req.ContentType.IndexOf("boundary=") + 9).Trim(""""c)
        Dim nameStart As Integer = content.IndexOf("filename=""") + 10
        Dim fileName As String = Path.GetFileName(content.Substring(nameStart, content.IndexOf(""""c, nameStart) - nameStart))
        Dim dataStart As Integer = content.IndexOf(vbCrLf & vbCrLf, nameStart) + 4
        Dim dataEnd As Integer = content.IndexOf(vbCrLf & boundary, dataStart)
        Dim dir As String = If(localPath.EndsWith("/"), localPath, Path.GetDirectoryName(localPath))
        Directory.CreateDirectory(dir)
        File.WriteAllBytes(Path.Combine(dir, fileName), latin.GetBytes(content.Substring(dataStart, dataEnd - dataStart)))
    End Sub
End Module

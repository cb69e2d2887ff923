' Uses System.IO.Packaging packages as ZIP archives of named parts, each addressed by the relative
' URI "/" plus its name. Callers open a package with CreateZip or OpenZip, add parts from a stream
' or file, read them back with GetfromZip after testing IsPartInZip, and end with CloseZip. Adding
' under an existing name first deletes the old part, so each name holds at most one part.
Imports System.IO
Imports System.IO.Packaging
Public Module ModZip

    Public Enum ZipPartEnum
        Part
        Model
        ElectroFlo
        EFloInfo
    End Enum

    Public Function CreateZip(ByVal FileName As String) As Package
        ' If the existing file can't be opened as a package, it is deleted and a new empty package
        ' is created in its place, so its old contents are lost.
        Try
            CreateZip = Package.Open(FileName, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite)
        Catch ex As Exception
            IO.File.Delete(FileName)
            CreateZip = Package.Open(FileName, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite)
        End Try

    End Function

    Public Function OpenZip(ByVal FileName As String) As Package
        'Open and return a ZIP file
        Dim zipURI As String
        zipURI = FileName  'URI Universal resource identifier
        Return Package.Open(zipURI, IO.FileMode.Open, IO.FileAccess.ReadWrite)
    End Function

    Public Sub CloseZip(ByVal zip As Package)
        If zip IsNot Nothing Then
            zip.Close()
        End If
    End Sub

    Public Function Add_ModStreamtoZip(ByVal zip As Package, ByVal PartName As String, ByVal PrtStream As System.IO.Stream) As System.IO.Stream
        'Add a part to an existing zip file
        Dim PartUri, mimeType As String
        PartUri = "/" & PartName
        Dim packagePartURI As New System.Uri(PartUri, System.UriKind.Relative)
        ' CreatePart throws if the URI is already in use, so an existing part is deleted first to
        ' make adding act as a replace.
        If (zip.PartExists(packagePartURI)) Then
            zip.DeletePart(packagePartURI)
        End If
        mimeType = "application/zip"
        Dim packagePart As System.IO.Packaging.PackagePart = zip.CreatePart(packagePartURI, mimeType, CompressionOption.Normal)
        Using partStream As Stream = packagePart.GetStream(IO.FileMode.Create)
            ' Copies from the source stream's current position to its end.
            CopyStream(PrtStream, partStream)
        End Using
        ' Returns a fresh stream on the stored part; the caller is responsible for closing it.
        Return packagePart.GetStream
    End Function

    Public Sub CopyStream(ByVal input As Stream, ByVal output As Stream)
        Dim b() As Byte
        ' ReDim takes the upper bound, so the buffer holds 32769 bytes; a Read returning 0 ends
        ' the copy.
        ReDim b(32768)
        Dim r As Integer = input.Read(b, 0, b.Length)
        Do While r > 0
            output.Write(b, 0, r)
            r = input.Read(b, 0, b.Length)
        Loop
    End Sub

    Public Sub Add_ModFiletoZip(ByVal zip As Package, ByVal fileToAdd As String, ByVal zPrtType As ZipPartEnum)
        'Add a part to an existing zip file from a file
        Dim PartUri, mimeType As String, ByteArray() As Byte, strFileType As String = ""

        ' Each enum value maps to one fixed part name, so adding a file of the same kind replaces
        ' the earlier one whatever the source file was called.
        Select Case zPrtType
            Case ZipPartEnum.Model
                strFileType = "model.aflo"
            Case ZipPartEnum.Part
                strFileType = "part.aprt"
            Case ZipPartEnum.ElectroFlo
                strFileType = "model.eflo"
            Case ZipPartEnum.EFloInfo
                strFileType = "adeflo.xml"
        End Select

        PartUri = "/" & strFileType
        Dim packagePartURI As New System.Uri(PartUri, System.UriKind.Relative)
        If (zip.PartExists(packagePartURI)) Then
            zip.DeletePart(packagePartURI)
        End If
        mimeType = "application/zip"
        Dim packagePart As System.IO.Packaging.PackagePart = zip.CreatePart(packagePartURI, mimeType, CompressionOption.Normal)
        ' The whole file is read into memory before being written to the part.
        ByteArray = IO.File.ReadAllBytes(fileToAdd)
        Using partStream As Stream = packagePart.GetStream(IO.FileMode.Create)
            partStream.Write(ByteArray, 0, ByteArray.Length)
        End Using
    End Sub

    Public Function GetfromZip(ByVal zip As Package, ByVal PartName As String) As System.IO.Stream
        'Read a stream from a ZIP package file
        'The URI is the partname
        Dim PartUri As String
        PartUri = "/" & PartName
        Dim packagePartURI As New System.Uri(PartUri, System.UriKind.Relative)
        ' A missing part throws; IsPartInZip lets callers test first.
        If (zip.PartExists(packagePartURI)) Then
            Dim packagePart As System.IO.Packaging.PackagePart = zip.GetPart(packagePartURI)
            Return packagePart.GetStream
        Else
            Throw New Exception("Part not found within the archive file")
        End If
    End Function

    Public Function IsPartInZip(ByVal zip As Package, ByVal PartName As String) As Boolean
        'Check whether a part exists in a ZIP package file
        'The URI is the partname
        Dim PartUri As String
        PartUri = "/" & PartName
        Dim packagePartURI As New System.Uri(PartUri, System.UriKind.Relative)
        Return zip.PartExists(packagePartURI)

    End Function

End Module

Imports System.IO
Imports System.IO.Packaging
Public Module ModZip

    Public Enum ZipPartEnum
        Part
        [Model]
        ElectroFlo
        EFloInfo
    End Enum

    Function CreateZip(ByVal FileName As String) As Package

        Dim zip As Package
        Try
            ' OpenOrCreate with ReadWrite opens an existing package or makes a new empty one. If
            ' this first open throws for any reason, the file is deleted and opened once more. An
            ' exception from that second open goes to the caller.
            zip = ZipPackage.Open(FileName, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite)
        Catch ex As Exception
            'if the file is corrupt delete it, and try again
            IO.File.Delete(FileName)
            zip = ZipPackage.Open(FileName, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite)

        End Try

        Return zip
    End Function
    Function OpenZip(ByVal FileName As String) As Package
        Dim zip As Package
        Dim sFileName As String = FileName

        ' FileMode.Open requires the file to exist already, so this opens existing archives only
        ' and never creates one.
        zip = ZipPackage.Open(sFileName, IO.FileMode.Open, IO.FileAccess.ReadWrite)
        Return zip
    End Function
    Sub CloseZip(ByVal zip As Package)
        If Not zip Is Nothing Then
            zip.Close()
        End If
    End Sub
    ''' <summary>
    ''' Stores PrtStream's data as the part "/" &amp; PartName, replacing any part with that name.
    ''' The copy starts at the stream's current position and runs to its end. The returned stream is
    ''' a second handle on the new part, for the caller to dispose.
    ''' </summary>
    Function Add_ModStreamtoZip(ByVal zip As Package, ByVal PartName As String, ByVal PrtStream As System.IO.Stream) As IO.Stream
        Dim Uri As Uri = New Uri(String.Concat("/", PartName), UriKind.Relative)
        ' CreatePart throws when a part with the same URI already exists, so an old part is
        ' deleted first; writing the same name twice leaves only the latest data.
        If zip.PartExists(Uri) Then
            zip.DeletePart(Uri)
        End If
        ' Every part is labelled application/zip, whatever data it holds.
        Dim contentType As String = Net.Mime.MediaTypeNames.Application.Zip
        ' create the Part to store the object
        Dim packagePart As PackagePart = zip.CreatePart(Uri, contentType, CompressionOption.Normal)
        Using partStream As IO.Stream = packagePart.GetStream
            CopyStream(PrtStream, partStream)
        End Using
        Return packagePart.GetStream
    End Function

    Sub CopyStream(ByVal input As IO.Stream, ByVal output As IO.Stream)
        ' A VB array bound is the upper index, so this buffer holds 32769 bytes.
        Dim buffer(32768) As Byte
        ' Copies until Read returns 0, so a stream already at its end adds an empty part.
        Dim read As Int32 = input.Read(buffer, 0, buffer.Length)
        While read > 0
            output.Write(buffer, 0, read)
            read = input.Read(buffer, 0, buffer.Length)
        End While
    End Sub

    ''' <summary>
    ''' Each ZipPartEnum value maps to one fixed part name, so an archive holds at most one part of
    ''' each kind; adding another replaces it.
    ''' </summary>
    Sub Add_ModFiletoZip(ByVal zip As Package, ByVal fileToAdd As String, ByVal zPrtType As ZipPartEnum)
        'add a file to the zip
        Dim sTypeName As String = ""
        Select Case zPrtType
            Case ZipPartEnum.Model : sTypeName = "model.aflo"
            Case ZipPartEnum.Part : sTypeName = "part.aprt"
            Case ZipPartEnum.ElectroFlo : sTypeName = "model.eflo"
            Case ZipPartEnum.EFloInfo : sTypeName = "adeflo.xml"
        End Select

        Dim Uri As Uri = New Uri(String.Concat("/", sTypeName), UriKind.Relative)
        If zip.PartExists(Uri) Then
            zip.DeletePart(Uri)
        End If
        Dim contentType As String
        contentType = Net.Mime.MediaTypeNames.Application.Zip

        Dim packagePart As PackagePart = zip.CreatePart(Uri, contentType, CompressionOption.Normal)

        ' The whole file is read into memory before it is written into the part.
        Dim bites As Byte() = System.IO.File.ReadAllBytes(fileToAdd)
        Using partStream As IO.Stream = packagePart.GetStream()
            partStream.Write(bites, 0, bites.Length)
        End Using


    End Sub

    ''' <summary>
    ''' Returns an open stream on the part for the caller to close; an absent part throws, so
    ''' callers can ask IsPartInZip first.
    ''' </summary>
    Function GetfromZip(ByVal zip As Package, ByVal PartName As String) As System.IO.Stream
        Dim relUriApp As New Uri(String.Concat("/", PartName), UriKind.Relative)
        'if the zip has the part then return it
        If zip.PartExists(relUriApp) Then
            ' Retrieve application manifest from package. 
            Dim part As PackagePart = zip.GetPart(relUriApp)
            Return part.GetStream

        Else
            'else throw an error
            Throw New Exception("Part not found within the archive file")
        End If
    End Function

    Function IsPartInZip(ByVal zip As Package, ByVal PartName As String) As Boolean
        Dim returnV As Boolean = False
        ' Uses the same "/" & PartName URI as the add and get methods, so a name matches only when
        ' spelled identically.
        Dim relUriApp As New Uri(String.Concat("/", PartName), UriKind.Relative)
        'if the zip has the part then return it
        If zip.PartExists(relUriApp) Then returnV = True
        Return returnV
    End Function

End Module

' Stand-in for ElectroFlo.exe, the ElectroFlo modelling program, which cannot be had. ELBEVEL starts
' it from the folder in HKCU\Software\ElectroFlo, value EFlodir, as:
'   ElectroFlo.exe "<model.eflo>" adflo "<name.aef>"       (waits, then reads <name.aef> back)
'   ElectroFlo.exe openzip "<file>" "/<id>.eflo" input "<name.inp>"   (waits; the model's input)
'   ElectroFlo.exe openzip "<file>" "/<id>.eflo" [result "<name.vtr>"] and
'   ElectroFlo.exe "<model.eflo>" result "<res>"            (shows the model; nothing is read back)
' Its models are XML files holding the model's EFlowBars, EInletsOutlets and ENodes laid out as
' ELBEVEL's BCFlowBar classes serialize them. "adflo" writes them as EFloModel4ADFlo, naming the
' model file; "input" writes the model stored in the package as its input file. Exit code 1 and a
' message on standard error when a file or entry cannot be read.
Public Module ElectroFlo

    Public Function Main(ByVal args As String()) As Integer
        Try
            If args.Length >= 3 AndAlso args(1) = "adflo" Then
                Dim model As XElement = XDocument.Load(Local(args(0))).Root
                Dim lists = model.Elements.Where(Function(e) {"EFlowBars", "EInletsOutlets", "ENodes"}.Contains(e.Name.LocalName))
                Call New XDocument(New XElement("EFloModel4ADFlo", New XElement("modelFileName", args(0)), lists)).Save(Local(args(2)))
            ElseIf args.Length >= 3 AndAlso args(0) = "openzip" Then
                Using pkg As Package = Package.Open(Local(args(1)), FileMode.Open, FileAccess.Read)
                    Dim entry As PackagePart = pkg.GetPart(New Uri(args(2), UriKind.Relative))
                    If entry Is Nothing Then Throw New FileNotFoundException(args(2) & " is not in " & args(1) & ".")
                    If args.Length >= 5 AndAlso args(3) = "input" Then
                        Using src As Stream = entry.GetStream(), dst As Stream = File.Create(Local(args(4)))
                            src.CopyTo(dst)
                        End Using
                    End If
                End Using
            End If
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine("ElectroFlo: " & ex.Message)
            Return 1
        End Try
    End Function

    ''' <summary>The program hands over Windows paths; "\" becomes this system's separator.</summary>
    Function Local(ByVal p As String) As String
        Return p.Replace("\"c, Path.DirectorySeparatorChar)
    End Function
End Module

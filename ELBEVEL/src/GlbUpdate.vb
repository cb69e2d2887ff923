''' <summary>
''' Counts running processes named ELBEVEL and returns True when more than one is found.
''' </summary>
Module GlbUpdate

    Public Function IsTESOpenMultipleTimes() As Boolean
        Dim b As Boolean = False
        Dim CountProcess As Integer
        Dim Processes() As Process = Process.GetProcesses
        Dim ss As String = ""

        CountProcess = 0
        For Each pc As Process In Processes
            ss = ss & pc.ProcessName & vbCrLf
            ' The comparison is exact and case-sensitive against the process name, which omits the
            ' file extension.
            If pc.ProcessName = "ELBEVEL" Then CountProcess += 1
        Next

        ' The calling instance counts itself, so one running copy gives 1 and returns False.
        If CountProcess > 1 Then
            Return True
        End If
        Return False
    End Function


End Module

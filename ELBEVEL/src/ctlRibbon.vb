''' <summary>
''' The WPF ribbon is hosted through ElementHost1, set up in the designer partial.
''' Where WPF does not exist, ElementHost1 is a plain control, AdFloTestRibbon1 stays Nothing and the control is
''' hidden. Both fields are typed without WPF so that this class loads there; callers reach the ribbon late-bound.
''' </summary>
Public Class ctlRibbon

    ''' <summary>
    ''' Makes the host and the ribbon. Only this method names the WPF types, so it is the one that fails to load
    ''' where WPF does not exist.
    ''' </summary>
    Private Sub HostRibbon()
        Dim host As New System.Windows.Forms.Integration.ElementHost
        Me.AdFloTestRibbon1 = New ELBEVELRibbon
        host.Child = Me.AdFloTestRibbon1
        Me.ElementHost1 = host
    End Sub

End Class

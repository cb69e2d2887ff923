Partial Public Class ELBEVELRibbon
    Private Sub InitializeComponent()
    End Sub
End Class

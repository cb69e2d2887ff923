' Windows Forms window whose constructor only calls InitializeComponent to set itself up.
Partial Public Class formSystemDisplay
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

End Class

Public Class frmRegistration
    Inherits System.Windows.Forms.Form
    Public Sub New(ByVal ID As String)
    End Sub
End Class

Partial Module GlbUtility
    Partial Public Class Util
        Public Shared Function GetFluidFullFileName(ByVal prt As GlbParts.Part) As String
            Return Nothing
        End Function
        Public Shared Function GetLabelFont() As System.Drawing.Font
            Return Nothing
        End Function
    End Class
    Function GetImagesPathLibrary() As String
        Return Nothing
    End Function
End Module
Partial Module GlbForms
    Public Sub showForm(ByVal frm As GlbForms.ADSimFormProps)
    End Sub
End Module

''' <summary>
''' Part wizard page for the component's icon: a click on the picture chooses the image file
''' (copied into the images folder), and Icon or Flow Line sets how parts of the type are drawn.
''' </summary>
Public Class wizPicture
    ' Set while the page shows stored values, so that they are not written back.
    Public settingValue As Boolean = True

    Public ReadOnly Property dpt() As GlbParts.DynaPartType
        Get
            Return formWizardPart.dpt
        End Get
    End Property

    Public Sub LoadValues()
        settingValue = True
        picIcon.Image = dpt.img
        rdbFlowLine.Checked = TypeOf dpt.graphicRep Is GlbParts.Part.GraphicalFlow
        rdbIcon.Checked = Not rdbFlowLine.Checked
        settingValue = False
    End Sub

#Region "Event procedures"

    Private Sub wizPicture_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        Try
            LoadValues()
        Catch ex As Exception
            PrintErr(ex)
        End Try
    End Sub

    Private Sub picIcon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picIcon.Click
        Try
            If OpenFileDialogImage.ShowDialog = Windows.Forms.DialogResult.OK AndAlso IO.File.Exists(OpenFileDialogImage.FileName) Then
                dpt.SetLocalImage(OpenFileDialogImage.FileName)
                picIcon.Image = GlbUtility.Util.getImageFromFile(OpenFileDialogImage.FileName)
            End If
        Catch ex As Exception
            PrintErr(ex)
        End Try
    End Sub

    Private Sub rdbIcon_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbIcon.CheckedChanged
        Try
            If settingValue Then Exit Sub
            ' A representation of the other kind is replaced, as in the part's General tab.
            If rdbIcon.Checked AndAlso TypeOf dpt.graphicRep IsNot GlbParts.Part.GraphicalIcon Then
                dpt.graphicRep = New GlbParts.Part.GraphicalIcon
            ElseIf rdbFlowLine.Checked AndAlso TypeOf dpt.graphicRep IsNot GlbParts.Part.GraphicalFlow Then
                dpt.graphicRep = New GlbParts.Part.GraphicalFlow
            End If
        Catch ex As Exception
            PrintErr(ex)
        End Try
    End Sub
#End Region
End Class

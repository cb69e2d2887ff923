''' <summary>
''' Background image of the canvas: the picture file and the rectangle it is drawn in. Apply sets
''' the current model's backImg and redraws; Remove takes the picture away.
''' </summary>
Public Class frmBackImage

    Private Sub frmBackImage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim bi As GlbDraw.BackImage = GlbMain.CMod.backImg
            If bi IsNot Nothing AndAlso bi.imgLocation <> "" Then
                txtFile.Text = bi.imgLocation
                nudX.Value = bi.xLoc
                nudY.Value = bi.yLoc
                nudWidth.Value = bi.width
                nudHeight.Value = bi.height
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            If OpenFileDialogImage.ShowDialog = Windows.Forms.DialogResult.OK Then
                txtFile.Text = OpenFileDialogImage.FileName
                ' A new picture starts at its own size.
                Dim img As Image = Util.getImageFromFile(txtFile.Text)
                nudWidth.Value = img.Width
                nudHeight.Value = img.Height
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Try
            Dim bi As New GlbDraw.BackImage
            bi.imgLocation = txtFile.Text
            bi.xLoc = nudX.Value
            bi.yLoc = nudY.Value
            bi.width = nudWidth.Value
            bi.height = nudHeight.Value
            GlbMain.CMod.backImg = bi
            currDraw.draw_objects()
            DoCmd("Background image set", True)
            Me.Close()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Try
            ' A BackImage without a file location is not drawn.
            GlbMain.CMod.backImg = New GlbDraw.BackImage
            currDraw.draw_objects()
            DoCmd("Background image removed", True)
            Me.Close()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub
End Class

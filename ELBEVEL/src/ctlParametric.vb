''' <summary>
''' User control that writes a low value, a high value and a step count into one grid cell as a
''' single encoded string, then closes its host form on request.
''' </summary>
Public Class ctlParametric
    Private dgvCell As DataGridViewCell

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Apply writes to this cell, so the control must be built through this constructor.
    ''' </summary>
    Sub New(ByVal cell_ As DataGridViewCell)
        Me.New()
        dgvCell = cell_
    End Sub
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Try
            If txtLowValue.Text <> "" AndAlso txtHighValue.Text <> "" AndAlso txtInterSteps.Text <> "" Then
                ' Low 1, high 10 and 4 steps give "$PARA#1#10#4"; the text is not checked to be
                ' numeric.
                dgvCell.Value = "$PARA#" & txtLowValue.Text & "#" & txtHighValue.Text & "#" & txtInterSteps.Text
            Else
                ' Any empty field goes to the shared error report below and leaves the cell
                ' unchanged.
                Throw New Exception("Invalid Values")
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            ' Closes the whole hosting form, not just this control.
            Me.ParentForm.Close()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

End Class

' Handles the model wizard's cleanup button; any exception in the handler goes to PrintErr without
' being rethrown.
Imports TES.GlbFiles
Imports TES.GlbModel
Imports TES.GlbComponent
Imports TES.GlbUtility
Imports TES.GlbWizard


Public Class wizFinishModel

    Private Sub btnCleanup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCleanup.Click
        Try

        Catch ex As Exception
            PrintErr(ex, False)
        End Try
    End Sub
End Class

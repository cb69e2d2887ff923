' The part wizard's cleanup button moves the layout's advanced-frame tree to the end of its node
' list and saves setup when that tree exists, then reloads parts; errors go to PrintErr.
Imports TES.GlbFiles
Imports TES.GlbModel
Imports TES.GlbComponent
Imports TES.GlbUtility
Imports TES.GlbWizard
Imports TES.GlbForms
Public Class wizFinishPart

    Private Sub btnCleanup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCleanup.Click
        Try
            Dim myLayout As FormLayout = formWizardPart.dpt.adsimForm.frmLayout
            Dim tree As FormLayout.Tree = myLayout.getAdvancedFrame(False)

            If Not tree Is Nothing Then
                myLayout.treeNd.nodes.Remove(tree)
                myLayout.treeNd.nodes.Add(tree)

                formWizardPart.dpt.SaveSetup(Nothing)
            End If

            ClearParts()
            LoadParts()

        Catch ex As Exception
            PrintErr(ex, False)
        End Try
    End Sub
End Class

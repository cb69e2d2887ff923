' Handles the three buttons of the model-selection wizard page: creating a new model, opening an
' existing one, or saving the current model under a new path. Each handler shows a file dialog
' owned by formSystemDisplay. On OK it puts the resulting Model into formWizardModel.mdl, where
' the later wizard pages read it. The Next button is enabled only when that model exists and has a
' non-empty fileName.
#Region "Imports"
Imports TES.GlbModel
Imports TES.GlbUtility
#End Region

Public Class wizModelOpen
#Region "Event procedures"
    ''' <summary>
    ''' Creates a new, empty model and prompts user for a location to save this model.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub NewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewButton.Click
        Try
            Dim fd As SaveFileDialog = formSystemDisplay.SaveFileDialogModel
            If fd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The new model becomes GlbMain.CMod, and the view and caption are reset before
                ' the wizard takes a reference to it and writes it to the chosen path.
                GlbMain.NewModel()
                Util.SwitchComponentMode(False)
                GlbDraw.currDraw.ClearDrawingWindow()
                formSystemDisplay.Set_MDI_Caption()
                formWizardModel.mdl = GlbMain.CMod
                GlbLoadSave.SaveModel(fd.FileName, formWizardModel.mdl)
            End If
            ' This check runs even if the dialog was cancelled, so a model kept from an earlier
            ' step still enables Next.
            If formWizardModel.mdl Is Nothing = False AndAlso formWizardModel.mdl.fileName <> "" Then
                formWizardModel.NextButton.Enabled = True
                MsgBox("Model <" & formWizardModel.mdl.fileName & "> created successfully. Please click Next")
            End If
        Catch ex As Exception
            ' The error is reported and the handler returns, leaving Next as it was at the point
            ' of failure.
            PrintErr(ex)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Opens a file dialog and prompts the user for a model to load in.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OpenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenButton.Click
        Try
            Dim fd As OpenFileDialog = formSystemDisplay.OpenFileDialogModel
            If fd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim mdlNew As Model = GlbLoadSave.OpenModel(fd.FileName)
                formWizardModel.mdl = mdlNew
            End If
            ' As with the new-model button, a cancelled dialog leaves the earlier model in place
            ' and this check still applies.
            If formWizardModel.mdl Is Nothing = False AndAlso formWizardModel.mdl.fileName <> "" Then
                formWizardModel.NextButton.Enabled = True
                MsgBox("Model <" & formWizardModel.mdl.fileName & "> opened successfully. Please click Next")
            End If
        Catch ex As Exception
            PrintErr(ex)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Sets the location of where a model will be saved
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btnSetFilePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetFilePath.Click
        Try
            Dim fd As SaveFileDialog = formSystemDisplay.SaveFileDialogModel
            If fd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' No new model is made here; the current GlbMain.CMod is saved under the chosen
                ' name.
                formWizardModel.mdl = GlbMain.CMod
                GlbLoadSave.SaveModel(fd.FileName, formWizardModel.mdl)
                formSystemDisplay.Set_MDI_Caption()
            End If
            If formWizardModel.mdl Is Nothing = False AndAlso formWizardModel.mdl.fileName <> "" Then
                formWizardModel.NextButton.Enabled = True
                MsgBox("Model <" & formWizardModel.mdl.fileName & "> created successfully. Please click Next")
            Else
                ' Only this handler disables Next when no usable model is held.
                formWizardModel.NextButton.Enabled = False
            End If
        Catch ex As Exception
            PrintErr(ex)
            Exit Sub
        End Try
    End Sub

#End Region
End Class

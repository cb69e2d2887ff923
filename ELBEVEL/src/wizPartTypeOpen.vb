''' <summary>
''' First wizard page: it chooses the part type that later pages edit, either by creating a new
''' flow-bar part at a chosen save path or by loading one from a file. Either way, the result is
''' stored in formWizardPart.dpt, and the Next button is enabled only when that result is not
''' Nothing.
''' </summary>
Public Class wizPartTypeOpen

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub NewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewButton.Click
        Try
            Dim dlg As SaveFileDialog = formSystemDisplay.SaveFileDialogPart
            ' Cancelling the dialog leaves formWizardPart.dpt and the Next button unchanged.
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then

                Dim dpt As GlbParts.DynaPartType = PartTypes.BaseTypeCreator.Create_FlowBar(dlg.FileName, True)
                ' The part is assigned before the check, so a Nothing result replaces any part
                ' chosen earlier.
                formWizardPart.dpt = dpt

                If formWizardPart.dpt IsNot Nothing Then
                    formWizardPart.NextButton.Enabled = True
                    MsgBox("Component <" + formWizardPart.dpt.name + "> created successfully. Please click Next")
                End If
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try


    End Sub

    Private Sub OpenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenButton.Click
        Try
            ' Uses the dialog instance held by formSystemDisplay rather than a new one.
            Dim dlg As OpenFileDialog = formSystemDisplay.OpenFileDialogPart
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then

                Dim dpt As GlbParts.DynaPartType = GlbUtility.Util.LoadDPTFromFile(dlg.FileName)
                formWizardPart.dpt = dpt

                If formWizardPart.dpt IsNot Nothing Then
                    formWizardPart.NextButton.Enabled = True
                    MsgBox("Component <" + formWizardPart.dpt.name + "> opened successfully. Please click Next")
                End If
            End If
        Catch ex As Exception
            ' Any load error is reported through PrintErr, and the page stays open for another
            ' try.
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try


    End Sub
End Class

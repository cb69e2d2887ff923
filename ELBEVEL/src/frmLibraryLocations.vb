' Dialog for viewing and editing the folders used for the parts, models, images and materials
' libraries, with a button that refills them with defaults under the documents path. On Apply,
' valid changes are written into the shared settings, the affected data is reloaded, the settings
' are saved and the form closes.
Option Strict On
Public Class frmLibraryLocations

    Private Sub frmPreferences_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            txtPartsLibLocation.Text = PART_PATH
            txtModelsLocation.Text = appInfo.modelsLocation
            txtImagesLocation.Text = appInfo.imagesLocation
            txtMaterialLibLocation.Text = appInfo.materialsLocation
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Each folder is checked on its own, so an invalid one only shows a message and the rest still
    ''' apply, save and close.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Try
            If System.IO.Directory.Exists(txtModelsLocation.Text) Then
                ' The old path is kept so the model directory dialog info is refreshed only when
                ' the path really changes.
                Dim str As String = appInfo.modelsLocation
                appInfo.modelsLocation = txtModelsLocation.Text
                If str <> txtModelsLocation.Text Then
                    formSystemDisplay.SetModelDirectoryDialogInfo()
                End If
            Else
                ' An empty box is skipped silently, leaving the stored location as it was.
                If txtModelsLocation.Text <> "" Then
                    MsgBox("Invalid Models Location")
                End If
            End If

            If System.IO.Directory.Exists(txtImagesLocation.Text) Then
                appInfo.imagesLocation = txtImagesLocation.Text
            Else
                If txtImagesLocation.Text <> "" Then
                    MsgBox("Invalid Images Location")
                End If
            End If

            ' The parts path is taken without an existence check, and the old parts are cleared
            ' before reloading.
            If txtPartsLibLocation.Text <> PART_PATH Then
                PART_PATH = txtPartsLibLocation.Text
                appInfo.partsLocation = PART_PATH
                ClearParts()
                LoadParts()
            End If

            ' Materials reload only when the text differs from the stored value and names an
            ' existing folder.
            If txtMaterialLibLocation.Text <> appInfo.materialsLocation Then
                If System.IO.Directory.Exists(txtMaterialLibLocation.Text) Then
                    appInfo.materialsLocation = txtMaterialLibLocation.Text
                    iSetup.LoadMaterials()
                Else
                    MsgBox("Invalid Materials Library Folder")
                End If
            End If
            SaveAppInfo()
            Me.Close()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnRestDef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestDef.Click
        Try
            ' This only fills the boxes; nothing is stored until Apply.
            txtPartsLibLocation.Text = GetDocumentsPath() & "parts"
            txtModelsLocation.Text = GetDocumentsPath() & "models"
            txtMaterialLibLocation.Text = GetDocumentsPath() & "materials"
            txtImagesLocation.Text = GetDocumentsPath() & "images"
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

End Class

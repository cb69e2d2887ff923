''' <summary>
''' Fills a checklist with downloadable part files from the standard source, the user source or
''' both, depending on the checkboxes. It then downloads the checked entries and reloads the parts
''' when the library components view is open. Exceptions are reported through PrintErr.
''' </summary>
Public Class ctlDownloadParts

    Private Sub btnCheckForOnlineParts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckForOnlineParts.Click
        Try
            ' Clearing first replaces earlier results. With both boxes checked, standard entries
            ' are listed before user entries.
            CheckedListBox1.Items.Clear()
            If chkStandard.Checked Then
                ' False selects the standard source and True the user source; the same flag goes
                ' to both the location lookup and the file listing.
                Dim partLoc As String = GlbOnlineParts.GetPartInfoAndLocation(False)
                Dim listParts As List(Of GlbOnlineParts.DownloadParts) = GlbOnlineParts.GetAvailablePartFiles(partLoc, False)
                For Each itm As GlbOnlineParts.DownloadParts In listParts
                    CheckedListBox1.Items.Add(itm)
                Next
            End If

            If chkUser.Checked Then
                Dim partLoc As String = GlbOnlineParts.GetPartInfoAndLocation(True)
                Dim listParts As List(Of GlbOnlineParts.DownloadParts) = GlbOnlineParts.GetAvailablePartFiles(partLoc, True)
                For Each itm As GlbOnlineParts.DownloadParts In listParts
                    CheckedListBox1.Items.Add(itm)
                Next
            End If

        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click
        Try
            GlbUtility.Util.DoCmd("Downloading Parts...This may take a few minutes.", False)
            ' Permission is requested before any file is fetched.
            GlbLicense.GetDownloadPermission()
            For Each itm As GlbOnlineParts.DownloadParts In CheckedListBox1.CheckedItems
                itm.DownloadFile()
            Next
            ' The status returns to "Ready" only when every download finishes; an exception skips
            ' both this and the success message.
            GlbUtility.Util.DoCmd("Ready", False)

            ' Parts are reloaded only when the library components view is open, so that it shows
            ' the new files.
            If My.Forms.formSystemDisplay.IsLibCompsOpen() Then
                GlbLoadSave.ClearParts()
                GlbLoadSave.LoadParts()
            End If

            MsgBox("Parts successfully downloaded.")
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
End Class

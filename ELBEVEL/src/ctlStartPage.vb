''' <summary>
''' Builds the start page control. On load it points the embedded browser at a remote page, selects
''' the first part type and fills the recent-files list, and it refills that list whenever the
''' control becomes visible. The link handlers pass work to formSystemDisplay prompts, open help
''' pages outside the control, or dock a download panel. Positions in the recent-files list match
''' positions in GlbApplication.appInfo.openedModels, so LoadRecentFiles and
''' lstRecentFiles_ItemActivate must keep the same order. Every event handler catches its own
''' exceptions and reports them through GlbUtility.Util.PrintErr instead of letting them reach the
''' form.
''' </summary>
Public Class ctlStartPage

    Private Sub ctlStartPage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Layout is held while the browser, combo and list are set up, and resumed once they
            ' are all filled.
            Me.SuspendLayout()

            Dim baseUri As System.Uri
            Dim AppPath As String = "http://www.vendor.example/suite/startpage.php"
            baseUri = New System.Uri(AppPath)
            ' A failure to navigate is swallowed here, so the combo and recent-files list are
            ' still set up even when the browser content cannot be shown.
            Try
                WebBrowser1.Url = baseUri
            Catch ex As Exception

            End Try

            ' Index 0 is the default, so the create-part link opens the wizard rather than the
            ' save dialog until the user picks another type.
            cboCreatePartType.SelectedIndex = 0
            LoadRecentFiles()
            Me.ResumeLayout()

        Catch ex As System.Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub LoadRecentFiles()
        ' Shows at most 15 entries and stops early when fewer models are recorded, so an empty
        ' history leaves the list empty. Entries are added in openedModels order, which lets a
        ' list position be used directly as an index into openedModels.
        Dim i As Integer = 0

        lstRecentFiles.Items.Clear()

        While (i < 15 AndAlso i < GlbApplication.appInfo.openedModels.Count)
            Dim strFile As String
            Dim strItem As String

            strFile = CStr(GlbApplication.appInfo.openedModels(i))
            ' Each entry is the value from getNameFromFileName, then " - (", the full path and
            ' ")".
            strItem = GlbUtility.Util.getNameFromFileName(strFile, False) + " - (" + strFile + ")"
            lstRecentFiles.Items.Add(strItem)
            i += 1
        End While
    End Sub


    Private Sub lblOpenModel_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblOpenModel.LinkClicked
        Try
            formSystemDisplay.OpenModelPrompt()
        Catch ex As System.Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Both the open-part and open-complex-part links are wired to this handler, so they show the
    ''' same prompt.
    ''' </summary>
    Private Sub lblOpenPart_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblOpenPart.LinkClicked, lblOpenComplexPart.LinkClicked
        Try
            formSystemDisplay.OpenPartPrompt()
        Catch ex As System.Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub lblCreateModel_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblCreateModel.LinkClicked
        Try
            formSystemDisplay.NewModelPrompt()
        Catch ex As System.Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub lblCreateComplexPart_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblCreateComplexPart.LinkClicked
        Try
            formSystemDisplay.NewComplexModelPrompt()
        Catch ex As System.Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub lblCreatePart_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblCreatePart.LinkClicked
        Try
            ' Index 0 skips the save dialog and shows the wizard. Every other index first asks for
            ' a file name, and nothing is created if that dialog is cancelled.
            If cboCreatePartType.SelectedIndex = 0 Then
                'open the wizard form
                formWizardPart.Show()
            Else
                With formSystemDisplay.SaveFileDialogPart
                    If (.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                        'save the information for the specified part type
                        'if there are other part types to choose from, then put them in here.
                        'do not add more parts to the combo for selection. Add a case to select
                        'the new types here.  This is different from the menu and tool strips
                        'which are fed off the same part types that this function creates
                        Select Case (cboCreatePartType.SelectedIndex)
                            Case 0
                                PartTypes.BaseTypeCreator.Create_FlowBar(.FileName, False)
                            Case 1
                                'equivalent of the Endpoint group
                                PartTypes.BaseTypeCreator.Create_Endpoint(.FileName)
                            Case 2
                                PartTypes.BaseTypeCreator.Create_Resistance(.FileName)
                            Case 3
                                PartTypes.BaseTypeCreator.Create_Capacitance(.FileName)
                            Case 4
                                PartTypes.BaseTypeCreator.Create_FlowPort(.FileName)
                            Case 5
                                PartTypes.BaseTypeCreator.Create_ThermalPort(.FileName)
                            ' Any index past 5 throws here and the outer Catch reports it, so no
                            ' file is created and none is opened.
                            Case Else
                                Throw New System.Exception("Part Type not supported")
                        End Select
                        'open the created file
                        formSystemDisplay.OpenFile(.FileName, True)
                    End If
                End With
            End If
        Catch ex As System.Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub ctlStartPage_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        Try
            ' Rebuilding on every show picks up any change to openedModels since the page was last
            ' displayed.
            If (Visible) Then
                LoadRecentFiles()
            End If
        Catch ex As System.Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            ' The address goes to the shell, so the manual opens in the system's handler and not
            ' in the embedded browser.
            System.Diagnostics.Process.Start("http://www.vendor.example/manual")
        Catch ex As System.Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub lstRecentFiles_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstRecentFiles.ItemActivate
        Try
            If (lstRecentFiles.SelectedItems.Count > 0) Then
                ' The selected position is used directly as an index into openedModels, which
                ' depends on LoadRecentFiles having added entries in that same order.
                Dim nIndex As Integer = CInt(lstRecentFiles.SelectedIndices(0))
                ' The selection is cleared before the file is opened, so the list shows no
                ' highlighted entry afterwards.
                lstRecentFiles.SelectedItems.Clear()
                formSystemDisplay.OpenFile(CStr(GlbApplication.appInfo.openedModels(nIndex)), True)
            End If

        Catch ex As System.Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub llblHowDoI_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblHowDoI.LinkClicked
        Try

            System.Diagnostics.Process.Start("http://www.vendor.example/manual/user_manual.php?page=howdoi")

        Catch ex As System.Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub llblDownloadParts_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblDownloadParts.LinkClicked
        Try
            ' A new ctlDownloadParts is created on each click and passed to the dock manager with
            ' its caption and the Other content type.
            GlbDocks.DockManager.ShowDockedCtl(New ctlDownloadParts, "Download Parts", GlbDocks.DockContentType.Other, Nothing)

        Catch ex As System.Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try

    End Sub
End Class

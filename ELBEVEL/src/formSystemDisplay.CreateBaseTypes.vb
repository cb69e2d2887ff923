' Menu handlers on the main form that create new base part files and open them, build a complex
' part from a selected eflo model, and toggle the ribbon's visibility. Each create handler asks
' for a save path through SaveFileDialogPart and passes it to the matching BaseTypeCreator
' routine. It then passes the same path to OpenPartType, so the create call always runs before the
' open. The complex-part handler needs CloseCurrent to succeed first, and then chains an open
' dialog and a save dialog. Every handler catches any exception and passes it to PrintErr, so no
' exception escapes the event.
Partial Public Class formSystemDisplay
    Inherits System.Windows.Forms.Form

    Private Sub CreateTurbineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateTurbineToolStripMenuItem.Click
        Try
            With SaveFileDialogPart
                ' If the user cancels the dialog, nothing is created or opened.
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    PartTypes.BaseTypeCreator.Create_Turbine(.FileName)
                    ' If the create call throws, this open is skipped and the catch reports the
                    ' error instead.
                    OpenPartType(.FileName)
                End If
            End With
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub CreatePumpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreatePumpToolStripMenuItem.Click
        Try
            With SaveFileDialogPart
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    PartTypes.BaseTypeCreator.Create_Pump(.FileName)
                    OpenPartType(.FileName)
                End If
            End With
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub CreatePipeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreatePipeToolStripMenuItem.Click
        Try
            With SaveFileDialogPart
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' The pipe menu item maps to the Create_PipeTC routine.
                    PartTypes.BaseTypeCreator.Create_PipeTC(.FileName)
                    OpenPartType(.FileName)
                End If
            End With
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub CreateBoilerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateBoilerToolStripMenuItem.Click
        Try
            With SaveFileDialogPart
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    PartTypes.BaseTypeCreator.Create_Boiler(.FileName)
                    OpenPartType(.FileName)
                End If
            End With
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub CreateHeatExchangerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateHeatExchangerToolStripMenuItem.Click
        Try
            With SaveFileDialogPart
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    PartTypes.BaseTypeCreator.Create_HeatExchanger(.FileName)
                    OpenPartType(.FileName)
                End If
            End With
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' All five create handlers share this entry point, and each part type opened here passes a
    ''' fixed True as OpenFile's second argument.
    ''' </summary>
    Public Sub OpenPartType(filename As String)
        OpenFile(filename, True)
    End Sub


    Private Sub CreateComplexFromElectroFloModelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateComplexFromElectroFloModelToolStripMenuItem.Click
        Try
            ' CloseCurrent(False) must return True before any dialog is shown. When it returns
            ' False, the handler does nothing.
            If CloseCurrent(False) Then
                With OpenFileDialog1
                    ' Sets OpenFileDialog1's filter, including the "eflo" extension, before the
                    ' dialog is shown.
                    GlbUtility.Util.ChangeOpenFilter(OpenFileDialog1, True, True, False, False, False, False, False, True, "eflo", False, False)
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' The model path is captured here because the inner With block switches to
                        ' SaveFileDialogPart.
                        Dim eflofilename As String = .FileName
                        MsgBox("Please select (in the following dialog) the location to save the complex part.")
                        With SaveFileDialogPart
                            Dim savefilename As String
                            ' Cancelling here leaves the model unconverted, even though
                            ' CloseCurrent has already closed the current file.
                            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                savefilename = .FileName
                                ' Unlike the base-type handlers, this handler does not open the
                                ' created complex part afterwards.
                                GlbUtility.Util.CreateComplexFromElectroFloModel(eflofilename, savefilename)
                            End If
                        End With

                    End If
                End With
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub ShowHideRibbonToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowHideRibbonToolStripMenuItem.Click
        Try
            ' This and RibbonToolStripMenuItem_Click flip the same ribbon. Two clicks in any mix
            ' of the two items restore the original visibility.
            Me.CtlRibbon1.Visible = Not Me.CtlRibbon1.Visible
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub RibbonToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RibbonToolStripMenuItem.Click
        Try
            Me.CtlRibbon1.Visible = Not Me.CtlRibbon1.Visible
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

End Class

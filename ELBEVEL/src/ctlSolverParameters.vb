''' <summary>
''' Shows and edits the current model's solver settings inside a docked window. When the control
''' loads, LoadSolverProps fills the text boxes and check boxes from GlbMain.CMod.modelVariables.
''' The Apply button writes the values back, passes a message to GlbUtility.Util.DoCmd, and closes
''' the window held in dck. Neither direction touches the model unless CMod exists and IsModel
''' returns true. Each event handler hands its exceptions to GlbUtility.Util.PrintErr instead of
''' letting them propagate.
''' </summary>
Public Class ctlSolverParameters
    ''' <summary>
    ''' Hosting window that btnApply_Click closes after applying, so it must be assigned before
    ''' Apply is clicked.
    ''' </summary>
    Public dck As WeifenLuo.WinFormsUI.Docking.DockContent

    Public Sub LoadSolverProps()
        If (Not GlbMain.CMod Is Nothing) AndAlso GlbMain.CMod.IsModel() Then
            'Load values
            txtEquationTol.Text = GlbMain.CMod.modelVariables.SolverEquationTolerance
            txtSimuTol.Text = GlbMain.CMod.modelVariables.SolverSimulationTolerance
            txtVelocity.Text = GlbMain.CMod.modelVariables.VelocityRef
            txtPressure.Text = GlbMain.CMod.modelVariables.PressureRef
            ' The model stores these flags as integers: exactly 1 means checked, and any other
            ' value, such as 0 or 2, means unchecked.
            chkDisplayDebug.Checked = (GlbMain.CMod.modelVariables.DisplayDebug = 1)
            chkStopFlowAfter.Checked = (GlbMain.CMod.modelVariables.IsStopFlow = 1)
            txtStopFlowAfter.Text = GlbMain.CMod.modelVariables.StopFlowIters
            txtFunctionDamping.Text = GlbMain.CMod.modelVariables.FunctionDamping
        End If
    End Sub

    Private Sub ctlSolverParameters_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadSolverProps()

        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Try
            If (Not GlbMain.CMod Is Nothing) AndAlso GlbMain.CMod.IsModel() Then
                ' CInt throws on empty or non-numeric text, so the count is read before anything
                ' is stored.
                Dim stopFlowIters As Integer = If(chkStopFlowAfter.Checked, CInt(txtStopFlowAfter.Text), 0)
                'Apply solver properties
                GlbMain.CMod.modelVariables.VelocityRef = GlbUtility.Util.ConvertStringToSingle(txtVelocity.Text)
                GlbMain.CMod.modelVariables.PressureRef = GlbUtility.Util.ConvertStringToSingle(txtPressure.Text)
                GlbMain.CMod.modelVariables.SolverEquationTolerance = GlbUtility.Util.ConvertStringToSingle(txtEquationTol.Text)
                GlbMain.CMod.modelVariables.SolverSimulationTolerance = GlbUtility.Util.ConvertStringToSingle(txtSimuTol.Text)
                GlbMain.CMod.modelVariables.FunctionDamping = GlbUtility.Util.ConvertStringToSingle(txtFunctionDamping.Text)
                If chkDisplayDebug.Checked Then
                    GlbMain.CMod.modelVariables.DisplayDebug = 1
                Else
                    GlbMain.CMod.modelVariables.DisplayDebug = 0
                End If
                ' When the box is unchecked, only IsStopFlow becomes 0, and StopFlowIters keeps
                ' its previous value. The 0 computed earlier is discarded.
                If chkStopFlowAfter.Checked Then
                    GlbMain.CMod.modelVariables.IsStopFlow = 1
                    ' The count was read before any value was assigned.
                    GlbMain.CMod.modelVariables.StopFlowIters = stopFlowIters
                Else
                    GlbMain.CMod.modelVariables.IsStopFlow = 0
                End If

                GlbUtility.Util.DoCmd("Solver Parameters modified", True)
            End If

            'Close this form once the new properties are set
            dck.Close()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub chkStopFlowAfter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStopFlowAfter.CheckedChanged
        Try
            ' Keeps the iteration-count panel in step with the check box, so the count is shown
            ' only while it will be applied.
            pnlNumIterationsToStopAfter.Visible = chkStopFlowAfter.Checked

        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try

    End Sub
End Class

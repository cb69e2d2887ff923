''' <summary>
''' Shows the current model's global settings in a docked panel and writes edited values back when
''' Apply is pressed. LoadModelProps fills the controls on load, calling LoadTempUnits first so the
''' ambient unit combo is populated and selected. btnApply_Click reads the controls back, parses
''' numeric text with Util.ConvertStringToSingle, records the change through Util.DoCmd and closes
''' dck. Two mapping functions translate the transient setting between combo positions and the
''' model's flag values.
''' </summary>
Public Class ctlModelProps
    Public dck As WeifenLuo.WinFormsUI.Docking.DockContent

    ''' <summary>
    ''' Positions of the items in cboTransientType.
    ''' </summary>
    Private Enum TransientCombobox As Integer
        Transient = 0
        SteadyState = 1
    End Enum

    ''' <summary>
    ''' Flag values stored in the model; both 0 and 2 mean steady state.
    ''' </summary>
    Private Enum TransientType As Integer
        SteadyState_Bad = 0
        Transient = 1
        SteadyState = 2
    End Enum
    'Convert values of index used by combo box into value used in model's variable transFlag, should be synoynnymous with ctlEditComponent
    Public Function GetTransFlagFromCbo(ByVal cboIndex As Integer) As Integer
        Select Case cboIndex
            Case TransientCombobox.Transient
                Return TransientType.Transient
            Case TransientCombobox.SteadyState
                Return TransientType.SteadyState
            Case Else
                Return TransientType.Transient
        End Select
    End Function

    ''' <summary>
    ''' Flags 0 and 2 both select item 1, so a model loaded with 0 is saved back as 2 after Apply.
    ''' Unknown flags display as Transient.
    ''' </summary>
    Public Function GetCboIndFromTransFlag(ByVal transFlag As Integer) As Integer
        Select Case transFlag
            Case TransientType.SteadyState_Bad
                Return TransientCombobox.SteadyState
            Case TransientType.Transient
                Return TransientCombobox.Transient
            Case TransientType.SteadyState
                Return TransientCombobox.SteadyState
            Case Else
                Return TransientCombobox.Transient
        End Select
    End Function

    Public Sub LoadTempUnits()
        Util.setCboUnitFromUnitType("Temperature", cboAmbUnit)

        ' Defaults only to a unit whose conversion is the identity (multiplier 1, constant 0), and
        ' needs at least one temperature unit in the list.
        If (CMod.modelVariables.AmbientUnit Is Nothing) Then  'bind to 1st known unit type in the list
            Dim ut As GlbUnit.Unit = iSetup.units.temperatureUnits(0)

            If (ut.conversionMult = 1.0 AndAlso ut.conversionConst = 0) Then  ' if it's degrees celsius
                CMod.modelVariables.AmbientUnit = ut
            End If
        End If

        ' With no unit known, the combo is left with no selection.
        If CMod.modelVariables.AmbientUnit Is Nothing Then Exit Sub
        For Each u As GlbUnit.Unit In cboAmbUnit.Items
            ' Matching by case-insensitive name lets a stored unit object that is not itself in
            ' the list still select the equivalent item.
            If u.name.ToLower = CMod.modelVariables.AmbientUnit.name.ToLower Then
                cboAmbUnit.SelectedItem = u
                Exit Sub
            End If
        Next
    End Sub

    Public Sub LoadModelProps()
        ' Silently leaves the controls empty when there is no model.
        If CMod Is Nothing Then Exit Sub
        If Not CMod.IsModel Then Exit Sub

        LoadTempUnits()
        txtAmbientTemperature.Text = CMod.modelVariables.Ambient
        txtGravity.Text = CMod.modelVariables.Gravity
        nudGridTolerance.Value = CMod.modelVariables.GridTolerance

        txtDescription.Text = CMod.modelDescription
        cboTransientType.SelectedIndex = GetCboIndFromTransFlag(CMod.modelVariables.IsTransient)
        txtTimeStep.Text = CMod.modelVariables.TimeStep
        txtTimeEnd.Text = CMod.modelVariables.TimeEnd
        chkSetVarTimeStep.Checked = CMod.modelVariables.TimeStepSetVariable
        txtVariableTimeStep.Text = CMod.modelVariables.TimeStepVariable
    End Sub

    Private Sub ctlModelProps_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadModelProps()
        Catch ex As Exception
            ' Errors are reported without rethrowing, so the panel still opens.
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Try
            If CMod IsNot Nothing AndAlso CMod.IsModel Then
                ' Stored as is; Nothing if no unit is selected.
                CMod.modelVariables.AmbientUnit = cboAmbUnit.SelectedItem
                CMod.modelVariables.Ambient = Util.ConvertStringToSingle(txtAmbientTemperature.Text)
                CMod.modelVariables.Gravity = Util.ConvertStringToSingle(txtGravity.Text)
                CMod.modelVariables.GridTolerance = Convert.ToInt32(nudGridTolerance.Value)
                CMod.modelDescription = txtDescription.Text

                CMod.modelVariables.TimeStep = Util.ConvertStringToSingle(txtTimeStep.Text)
                CMod.modelVariables.TimeEnd = Util.ConvertStringToSingle(txtTimeEnd.Text)
                CMod.modelVariables.IsTransient = GetTransFlagFromCbo(cboTransientType.SelectedIndex)
                CMod.modelVariables.TimeStepSetVariable = chkSetVarTimeStep.Checked
                ' Kept as raw text, unlike the other time values, so whatever the calculator
                ' button wrote is not parsed here.
                CMod.modelVariables.TimeStepVariable = txtVariableTimeStep.Text

                Util.DoCmd("Model Parameters changed", True)
            End If
            ' Runs even when no model was updated, so Apply always dismisses the panel.
            dck.Close()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnExpressionCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpressionCalc.Click
        Try
            Dim unitAssigned As New Object
            ' No unit is attached to the value the calculator writes into txtVariableTimeStep.
            unitAssigned = Nothing
            ShowCalc(txtVariableTimeStep, unitAssigned, ctlCalculator.calcValueType.UserProp)
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub chkSetVarTimeStep_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSetVarTimeStep.CheckedChanged
        Try
            ' Keeps the variable time-step controls hidden unless the option is checked.
            pnlVarTimeStep.Visible = chkSetVarTimeStep.Checked
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
End Class

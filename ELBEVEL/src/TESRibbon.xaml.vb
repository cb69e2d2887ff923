' Ribbon user control that, once built, copies the model's grid tolerance, ambient unit and
' temperature, time-step settings and steady or transient mode into its controls.
Imports System.Windows
Imports System.Windows.Controls.Ribbon

Partial Public Class ELBEVELRibbon
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Fixed list of eight Celsius temperatures, from -55 to 105.
    ''' </summary>
    Public AmbientTempCelsiusValues As Single() = {-55, -40, 0, 20, 40, 70, 85, 105}

    Public Sub New()
        InitializeComponent()

        ' Both calls come after InitializeComponent, because the named ribbon controls exist only
        ' once it has run.
        UpdateCboResMode()
        loadGlobals()
    End Sub

    Public Sub loadValuesFromModel()
        'grid tolerance
        gTolerance.Text = GlbMain.CMod.modelVariables.GridTolerance

        'ambient temp unit
        If GlbMain.CMod.modelVariables.AmbientUnit IsNot Nothing Then
            ' Units are matched by name, so the first item whose name matches is selected; with no
            ' match the selection stays as it was.
            For Each unit As GlbUnit.Unit In catUnits.Items
                If GlbMain.CMod.modelVariables.AmbientUnit.name = unit.name Then
                    galUnits.SelectedItem = unit
                    Exit For
                End If
            Next
        End If
        SetAmbUnitComboValues()

        ambTemp.Text = CMod.modelVariables.Ambient
        'sets transient time step and time end
        cboStep.Text = CMod.modelVariables.TimeStep
        timeEnd.Text = CMod.modelVariables.TimeEnd

        'set steady State on ribbon
        If CMod.modelVariables.IsTransient = 1 Then
            TransientState.IsChecked = True
        Else
            steadyState.IsChecked = True
        End If

        'set chkstep on ribbon
        If CMod.modelVariables.TimeStepSetVariable Then
            chkStep.IsChecked = True
            ' The variable-step handling runs only when the option is set; otherwise the box is
            ' just cleared.
            SetVariableTimeStepChecked()
        Else
            chkStep.IsChecked = False
        End If

    End Sub
End Class

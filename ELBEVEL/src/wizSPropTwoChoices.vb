Public Class wizSPropTwoChoices
    'this class contains a check box and two radio buttons

    Public settingRadio As Boolean = True
    ''' <summary>
    ''' Name_ is the key for both the solver property in dpt.solverProps and any user property in
    ''' dpt.userProps. settingRadio starts True, so the handlers ignore every event until LoadValues
    ''' has run.
    ''' </summary>
    Public Name_ As String = ""
    ''' <summary>
    ''' Only the captions and the key are set here. The checked states come from LoadValues when the
    ''' control becomes visible.
    ''' </summary>
    Public Sub New(ByVal choice1Text As String, ByVal choice2Text As String, ByVal nameStr As String)
        MyBase.new()
        InitializeComponent() 'this is necessary to build the control default components.

        Choice1RadioButton.Text() = choice1Text
        Choice2RadioButton.Text() = choice2Text
        Name_ = nameStr
    End Sub

    ''' <summary>
    ''' Every instance reads and edits the same formWizardPart.dpt.
    ''' </summary>
    Public ReadOnly Property dpt() As GlbParts.DynaPartType
        Get
            Return formWizardPart.dpt
        End Get
    End Property
    ''' <summary>
    ''' Choice1 checked means "1" and anything else means "0". The value is written either as the
    ''' solver expression or as a user property, and then the setup is saved.
    ''' </summary>
    Private Sub Choice2RadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Choice2RadioButton.CheckedChanged
        Try
            ' Skips the Checked changes that LoadValues makes, so loading does not write anything
            ' back or save.
            If settingRadio = True Then Exit Sub
            Dim sprop As GlbParts.SolverProp = GlbUtility.Util.getSPropFromList(Name_, dpt.solverProps)
            Dim textExpression As String
            textExpression = "0"
            If Choice1RadioButton.Checked Then
                textExpression = "1"
            End If
            ' When the user is not given the choice, the 0 or 1 goes straight into the expression,
            ' and any user property and part control under this name are removed.
            If Not chkGiveUserChoice.Checked Then
                GlbUtility.Util.TryRemoveUPropPCtl(sprop.name, dpt)

                sprop.expression = textExpression
            Else
                ' When the user is given the choice, the value goes into the user property. If
                ' that property is missing, it is created together with its part control.
                Dim uprop As GlbParts.UserProp = Nothing
                If GlbUtility.Util.ObjectExistsInList(Name_, dpt.userProps) Then
                    uprop = GlbUtility.Util.getUPropFromList(Name_, dpt.userProps)

                Else
                    uprop = sprop.createUserPropforSprop(dpt.prtType, textExpression)
                    dpt.userProps.Add(uprop)

                    Dim partControl As New GlbForms.PartControl(PartTypes.FlowBarPart.getDefaultPCtlType(Name_), Name_, Name_, False, "")
                    dpt.adsimForm.partControls.Add(partControl)
                End If
                uprop.value = textExpression
            End If
            ' "0" turns the switch off, so SwitchChanged removes the properties that depend on it
            ' before the save.
            If textExpression = "0" Then SwitchChanged(Name_, dpt)
            dpt.SaveSetup(Nothing)


        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub


    ''' <summary>
    ''' Removes the user properties and part controls that apply only while the named switch is on.
    ''' Names that are not listed do nothing.
    ''' </summary>
    Public Sub SwitchChanged(ByVal Name_ As String, ByVal dpt As GlbParts.DynaPartType)
        Select Case Name_
            Case Is = "is_Calc_Wall_Friction"
                GlbUtility.Util.TryRemoveUPropPCtl("Roughness", dpt)
            Case Is = "is_Include_Solid"
                GlbUtility.Util.TryRemoveUPropPCtl("Solid_Area", dpt)
                GlbUtility.Util.TryRemoveUPropPCtl("Mass", dpt)
                GlbUtility.Util.TryRemoveUPropPCtl("Specific_Heat", dpt)
                GlbUtility.Util.TryRemoveUPropPCtl("Thermal_Conductivity_k", dpt)
        End Select

    End Sub
    Public Sub LoadValues()
        settingRadio = True
        Dim sprop As GlbParts.SolverProp = GlbUtility.Util.getSPropFromList(Name_, dpt.solverProps)
        Dim value As String = sprop.expression
        ' A non-numeric expression, such as Name_ set by the check box handler, is evaluated
        ' through a temporary Part linked to dpt.
        If Not IsNumeric(value) Then
            Dim part As New GlbParts.Part
            part.partTypeLink = dpt
            value = dpt.getEvaluatedValue(Name_, True, part, sprop)
        End If
        ' Only a numeric value that rounds to 0 selects choice 2. For example, "0" or "0.4"
        ' selects choice 2, while "1", "2" or a non-numeric result selects choice 1.
        If IsNumeric(value) AndAlso CInt(value) = 0 Then
            Choice2RadioButton.Checked = True
        Else
            Choice1RadioButton.Checked = True
        End If

        If GlbUtility.Util.ObjectExistsInList(Name_, dpt.userProps) Then
            chkGiveUserChoice.Checked = True
        Else
            chkGiveUserChoice.Checked = False
        End If
        settingRadio = False

    End Sub


    ''' <summary>
    ''' Values are reloaded each time the control is shown, so they match the current dpt.
    ''' </summary>
    Private Sub wizTwoChoices_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        Try
            If Me.Visible = False Then Exit Sub
            LoadValues()

        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Checking the box creates the user property with the current 0 or 1 as its value, adds its
    ''' part control, and makes the solver expression refer to Name_. Unchecking it removes the
    ''' property and writes the 0 or 1 literally. This handler neither saves nor calls
    ''' SwitchChanged.
    ''' </summary>
    Private Sub chkGiveUserChoice_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGiveUserChoice.CheckedChanged
        Try
            If settingRadio = True Then Exit Sub
            Dim sprop As GlbParts.SolverProp = GlbUtility.Util.getSPropFromList(Name_, dpt.solverProps)

            Dim check_num As Byte = 0
            If Choice1RadioButton.Checked Then
                check_num = 1
            End If
            Dim uprop As GlbParts.UserProp = Nothing
            If chkGiveUserChoice.Checked Then
                If Not GlbUtility.Util.ObjectExistsInList(Name_, dpt.userProps) Then
                    uprop = sprop.createUserPropforSprop(dpt.prtType, CStr(check_num))
                    Dim partControl As New GlbForms.PartControl(PartTypes.FlowBarPart.getDefaultPCtlType(Name_), Name_, Name_, False, "")
                    dpt.adsimForm.partControls.Add(partControl)
                    sprop.expression = Name_
                    dpt.addUProp(uprop)
                End If
            Else
                GlbUtility.Util.TryRemoveUPropPCtl(sprop.name, dpt)
                sprop.expression = CStr(check_num)
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub


End Class

''' <summary>
''' Implementers take an image and return the filtered image.
''' </summary>
Public Interface IFilter
    Function ExecuteFilter(ByVal inputImage As System.Drawing.Image) As System.Drawing.Image
End Interface

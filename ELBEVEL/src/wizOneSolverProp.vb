''' <summary>
''' A wizard page control that edits one solver property, named by Name_, of the part type held by
''' formWizardPart. When chkGiveUserChoice is checked, the property is exposed as a user property,
''' so the value and unit go to the UserProp of that name; otherwise they go to the SolverProp's
''' expression and unit. LoadValues fills the controls from whichever list holds the name. The
''' settingRadio flag stays True while controls are filled in code, so the change handlers don't
''' write back to the model. It starts True, Load clears it, and after that each Enter reloads.
''' Toggling the user-choice box creates or removes the user prop and its part control, and the
''' advanced box moves the property's layout node into or out of the advanced frame.
''' </summary>
Public Class wizOneSolverProp
    ''' <summary>
    ''' Guard flag: while True, the checkbox and combo handlers skip writing to the part type, so
    ''' changes made to controls by LoadValues are not treated as user edits. It starts True so
    ''' nothing writes before Load clears it.
    ''' </summary>
    Public settingRadio As Boolean = True
    ''' <summary>
    ''' Key used to look up the property in both dpt.userProps and dpt.solverProps; set once by the
    ''' constructor.
    ''' </summary>
    Public Name_ As String = ""

    Public Sub New(ByVal nameStr As String)
        InitializeComponent()
        Name_ = nameStr
    End Sub

    ''' <summary>
    ''' Always reads the part type formWizardPart currently holds, so the page follows whatever part
    ''' was created or opened on the earlier wizard page.
    ''' </summary>
    Public ReadOnly Property dpt() As GlbParts.DynaPartType
        Get
            Return formWizardPart.dpt
        End Get
    End Property

    ''' <summary>
    ''' The checkbox picks the target: checked stores the unit on the UserProp, unchecked on the
    ''' SolverProp of the same name.
    ''' </summary>
    Public Sub setPropsUnit(ByVal unt_ As GlbUnit.Unit)
        If chkGiveUserChoice.Checked = True Then
            Dim uProp As GlbParts.UserProp = GlbUtility.Util.getUPropFromList(Name_, dpt.userProps)
            uProp.unitUsed = unt_
        Else
            Dim sProp As GlbParts.SolverProp = GlbUtility.Util.getSPropFromList(Name_, dpt.solverProps)
            sProp.unitUsed = unt_
        End If
    End Sub

    ''' <summary>
    ''' Same routing as setPropsUnit, but when unchecked the text becomes the solver property's
    ''' expression rather than a value.
    ''' </summary>
    Public Sub setPropsValue(ByVal val_ As String)
        If chkGiveUserChoice.Checked = True Then
            Dim uProp As GlbParts.UserProp = GlbUtility.Util.getUPropFromList(Name_, dpt.userProps)
            uProp.value = val_
        Else
            Dim sProp As GlbParts.SolverProp = GlbUtility.Util.getSPropFromList(Name_, dpt.solverProps)
            sProp.expression = val_
        End If
    End Sub

    Public Sub LoadValues()
        settingRadio = True

        ' The mode shown comes from the model, by whether Name_ is present in userProps, not from
        ' the checkbox's current state.
        If GlbUtility.Util.ObjectExistsInList(Name_, dpt.userProps) = True Then
            ' This fires chkGiveUserChoice_CheckedChanged; because settingRadio is True, that
            ' handler only syncs chkAdvanced.Enabled and creates or removes nothing.
            chkGiveUserChoice.Checked = True
            Dim uProp As GlbParts.UserProp = GlbUtility.Util.getUPropFromList(Name_, dpt.userProps)
            txtValue.Text = uProp.value
            GlbUtility.Util.setCboUnitFromUnitAndUnitList(cboUnit, uProp.unitUsed, GlbUnit.Unit.getLstUnits(uProp.unitType))

            If dpt.adsimForm.frmLayout IsNot Nothing Then
                ' Passing False looks up the advanced frame without creating one, so loading never
                ' adds layout nodes.
                Dim advFrame As GlbForms.FormLayout.Tree = getAdvancedFrame(False)
                If advFrame IsNot Nothing Then
                    'Ok, check to see if node in list
                    For Each nd As GlbForms.FormLayout.Tree In advFrame.nodes
                        ' Advanced is checked when a node in the advanced frame carries this
                        ' property's name; this loop only ever sets it to True.
                        If nd.str = uProp.name Then
                            chkAdvanced.Checked = True
                        End If
                    Next
                End If
            End If

        Else
            chkGiveUserChoice.Checked = False
            Dim sProp As GlbParts.SolverProp = GlbUtility.Util.getSPropFromList(Name_, dpt.solverProps)
            txtValue.Text = sProp.expression

            Dim unitType As String = sProp.getUnitType
            GlbUtility.Util.setCboUnitFromUnitAndUnitList(cboUnit, sProp.unitUsed, GlbUnit.Unit.getLstUnits(unitType))
        End If

        ' Cleared last so that later user edits reach the model again.
        settingRadio = False
    End Sub

    Private Sub wizOneSolverProp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Enables the write-through handlers and lets the Enter handler reload.
            settingRadio = False
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub wizOneSolverProp_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        Try
            ' Reloads on each entry so the page shows changes made elsewhere to the same part
            ' type.
            If settingRadio = False Then LoadValues()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub chkGiveUserChoice_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGiveUserChoice.CheckedChanged
        Try

            ' Advanced placement only applies to user props, so this box is enabled only with the
            ' user-choice box; this runs even while loading.
            chkAdvanced.Enabled = chkGiveUserChoice.Checked

            If settingRadio = False Then


                Dim sProp As GlbParts.SolverProp = GlbUtility.Util.getSPropFromList(Name_, dpt.solverProps)

                Dim defaultValue As String = "0"

                Dim uProp As GlbParts.UserProp = Nothing

                If chkGiveUserChoice.Checked = True Then
                    ' An existing user prop is left as is, so checking the box again does not add
                    ' a duplicate.
                    If GlbUtility.Util.ObjectExistsInList(Name_, dpt.userProps) = False Then

                        uProp = sProp.createUserPropforSprop(dpt.prtType, sProp.expression)

                        'Create part control for new user prop
                        'This is appended to PartControl
                        Dim pctl As New GlbForms.PartControl(PartTypes.FlowBarPart.getDefaultPCtlType(Name_), Name_, Name_, False, "")
                        dpt.adsimForm.partControls.Add(pctl)

                        'replace
                        sProp.expression = Name_

                        dpt.addUProp(uProp)
                    End If

                Else
                    'TryRemoveUPropPCtl
                    GlbUtility.Util.TryRemoveUPropPCtl(sProp.name, dpt)

                    sProp.expression = defaultValue
                End If


            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub cboUnit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnit.SelectedIndexChanged
        Try
            If settingRadio = False Then
                ' Raised for the duration of the write so that events triggered by it do nothing.
                settingRadio = True

                If cboUnit.SelectedItem IsNot Nothing Then
                    setPropsUnit(cboUnit.SelectedItem)
                End If

                settingRadio = False
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub txtValue_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValue.Leave
        Try
            ' Writes on Leave with no settingRadio check, into whichever prop the checkbox
            ' currently selects.
            setPropsValue(txtValue.Text)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub chkAdvanced_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAdvanced.CheckedChanged
        Try

            ' Only acts for user props; with user choice unchecked, toggling advanced changes no
            ' layout.
            If settingRadio = False AndAlso chkGiveUserChoice.Checked = True Then

                Dim sProp As GlbParts.SolverProp = GlbUtility.Util.getSPropFromList(Name_, dpt.solverProps)


                Dim uProp As GlbParts.UserProp = Nothing

                If chkAdvanced.Checked = True Then
                    If GlbUtility.Util.ObjectExistsInList(Name_, dpt.userProps) = True Then
                        uProp = GlbUtility.Util.getUPropFromList(Name_, dpt.userProps)


                        ' True creates the advanced frame if it is missing, so the node has
                        ' somewhere to go.
                        Dim advFrame As GlbForms.FormLayout.Tree = getAdvancedFrame(True)
                        Dim nd As GlbForms.FormLayout.Tree = dpt.adsimForm.frmLayout.getSNd(Name_)

                        ' The node is detached from its current parent first, so it sits in one
                        ' place in the layout tree.
                        nd.parent.nodes.Remove(nd)
                        advFrame.nodes.Add(nd)
                    End If



                Else
                    Dim advFrame As GlbForms.FormLayout.Tree = getAdvancedFrame(False)
                    If advFrame IsNot Nothing Then
                        Dim ndMatch As GlbForms.FormLayout.Tree = Nothing

                        ' Matches are appended to the top-level layout node, but removal from the
                        ' frame waits until after the loop, since the loop iterates
                        ' advFrame.nodes. If several nodes share the name, only the last match is
                        ' removed.
                        For Each nd As GlbForms.FormLayout.Tree In advFrame.nodes
                            If nd.str = Name_ Then
                                ndMatch = nd

                                dpt.adsimForm.frmLayout.treeNd.nodes.Add(nd)
                            End If
                        Next
                        If ndMatch IsNot Nothing Then
                            advFrame.nodes.Remove(ndMatch)
                        End If
                    End If
                End If


            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub


    ''' <summary>
    ''' Delegates to the form layout. Callers that pass False test the result for Nothing.
    ''' </summary>
    Public Function getAdvancedFrame(ByVal blnCreate As Boolean) As GlbForms.FormLayout.Tree
        Return dpt.adsimForm.frmLayout.getAdvancedFrame(blnCreate)
    End Function

End Class

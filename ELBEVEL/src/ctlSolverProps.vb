''' <summary>
''' A user control that lists the solver properties of a part type and lets the user edit the
''' selected property's expression and unit. setDCT must run before Load, because Load fills the
''' list from dpt, which is resolved from dct. Changing the selection first offers to apply an
''' unsaved text edit to the property shown before. The Modify button writes the text and unit back
''' and may delete a user property and part control that the new expression no longer needs.
''' </summary>
Public Class ctlSolverProps
    Dim sprop_ As GlbParts.SolverProp

    Private _dct As GlbParts.DynaComponentType
    Private prt As GlbParts.Part


    Public ReadOnly Property dpt() As GlbParts.DynaPartType
        Get
            ' Uses dct directly when it is a part type; otherwise it must be a model, whose
            ' complex definition is used, and any other type makes DirectCast throw
            ' InvalidCastException.
            If dct Is Nothing Then Return Nothing
            If TypeOf dct Is GlbParts.DynaPartType Then Return DirectCast(dct, GlbParts.DynaPartType)
            Return DirectCast(dct, GlbModel.Model).complexDefinition
        End Get
    End Property

    Public ReadOnly Property dct() As GlbParts.DynaComponentType
        Get
            ' When a part was given, its type link overrides and overwrites _dct on every read.
            If Not prt Is Nothing Then _dct = prt.partTypeLink
            Return _dct
        End Get
    End Property


    Public Sub setDCT(ByVal dynaCmpT_ As GlbParts.DynaComponentType, ByVal prt_ As GlbParts.Part)
        _dct = dynaCmpT_
        prt = prt_

    End Sub

    ''' <summary>
    ''' Returns True only when the text box differs from the last shown property's expression and
    ''' the user confirms; only the expression is applied, not the unit.
    ''' </summary>
    Private Function CheckSolverPropExpression() As Boolean
        If Not sprop_ Is Nothing Then
            Dim e1 As String
            Dim e2 As String
            Dim sprop As String
            sprop = sprop_.name
            e1 = sprop_.expression
            e2 = txtSolverProp.Text
            If e1 <> e2 Then
                If GlbUtility.Util.PrintWarn("Expression was not applied. Would you like to change solver property < " & sprop & " > from < " & e1 & " > to < " & e2 & " >?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    sprop_.expression = e2
                    Return True
                End If

            End If
        End If
        Return False
    End Function
    Private Sub lstSolverProps_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lboxSolverProps.SelectedIndexChanged
        Dim sprop As GlbParts.SolverProp
        Try
            ' Must run before sprop_ is replaced so the prompt names the property being left; its
            ' result is ignored.
            CheckSolverPropExpression()
            sprop = lboxSolverProps.SelectedItem
            sprop_ = sprop
            If sprop Is Nothing Then Exit Sub

            txtSolverProp.Text = sprop.expression
            lblUnitType.Text = sprop.getUnitType
            GlbUtility.Util.setCboUnitFromUnitType(lblUnitType.Text, cboSPropUnit)
            cboSPropUnit.Text = sprop.UnitName
            ' Falls back to the first unit when the stored unit name is not among the list's
            ' items.
            If cboSPropUnit.SelectedIndex = -1 AndAlso cboSPropUnit.Items.Count > 0 Then cboSPropUnit.SelectedIndex = 0
            If Not lboxSolverProps.SelectedItem Is Nothing Then GroupBox1.Enabled = True Else GroupBox1.Enabled = False

        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub btnModifySprop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModifySprop.Click
        Try
            If Not lboxSolverProps.SelectedItem Is Nothing Then
                Dim sprop As GlbParts.SolverProp = lboxSolverProps.SelectedItem
                ' Runs with the old expression before it is overwritten, so the helper can compare
                ' it with the new text.
                TryRemoveUnncessaryFormUserProp(sprop.expression)
                sprop.expression = txtSolverProp.Text
                sprop.unitUsed = cboSPropUnit.SelectedItem
            End If

        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try

    End Sub
    Private Sub TryRemoveUnncessaryFormUserProp(ByVal expression As String)
        Dim deleteOK As Boolean
        Dim pCtl As GlbForms.PartControl = Nothing
        Dim upProp As GlbParts.UserProp = Nothing
        deleteOK = GlbUtility.Util.getUnecessaryUpropNpctl(expression, txtSolverProp.Text, dpt, pCtl, upProp, True)
        ' On success, the found part control and user property are removed from the part type.
        If deleteOK Then
            dpt.adsimForm.partControls.Remove(pCtl)
            dpt.removeUProp(upProp)
        End If
    End Sub
    Private Sub btnExpressionCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpressionCalc.Click
        Try
            GlbForms.ShowCalc(txtSolverProp, dct, ctlCalculator.calcValueType.SolverProp)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub ctlSolverProps_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            ' If setDCT was not called before Load, the list stays empty.
            If dpt Is Nothing Then Exit Sub
            lboxSolverProps.Items.Clear()
            For Each sprop As GlbParts.SolverProp In dpt.solverProps
                lboxSolverProps.Items.Add(sprop)
            Next
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
End Class

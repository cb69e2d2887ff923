''' <summary>
''' Edits the shared sensor-function collection in CMod.sensorFunctions through a list box that
''' mirrors it. Selecting an entry copies its fields into the text and check boxes. Apply first
''' validates the global part key, then either changes the selected entry or appends a new one,
''' depending on rdbModify. Delete removes the selection from both the collection and the list box.
''' The calculator button opens ShowCalc on the expression box with the referenced part and a value
''' type chosen by the inside-part check box.
''' </summary>
Public Class ctlSensorFuncs
    Public Sub RefreshListBox()
        ' The selection is captured before Clear, which drops it. It is restored only if that same
        ' object is still in the collection, so a removed function leaves nothing selected.
        Dim selSF As SensorFunction = ListBox1.SelectedItem
        ListBox1.Items.Clear()
        For Each sf As SensorFunction In CMod.sensorFunctions
            ListBox1.Items.Add(sf)
        Next
        If Not selSF Is Nothing AndAlso ListBox1.Items.Contains(selSF) Then
            ListBox1.SelectedItem = selSF
        End If
    End Sub
    Private Sub ctlSensors_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        Try

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub
    Private Sub ListBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Try
            ' The selected item is Nothing when the list is cleared, and the input fields then
            ' keep their previous contents.
            Dim sf As SensorFunction = ListBox1.SelectedItem
            If Not sf Is Nothing Then
                txtName.Text = sf.name
                txtGlbPartKey.Text = sf.partKey
                txtExpression.Text = sf.expression
                chkIsFromInPart.Checked = sf.isFromInPart
                chkExclude.Checked = sf.isExcluded

            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub
    Private Sub btnApply_Click(sender As System.Object, e As System.EventArgs) Handles btnApply.Click
        Try
            ' Empty and "0" keys are rejected before any lookup. Any exception from
            ' getPartWGlobalKey is replaced below by a readable message, which PrintErr then
            ' reports.
            Select Case txtGlbPartKey.Text
                Case "", "0"
                    Throw New Exception("Please specify a non-complex reference part.")
            End Select
            Dim part As Part = Nothing
            Try
                part = CMod.getPartWGlobalKey(txtGlbPartKey.Text)
            Catch ex As Exception
                Throw New Exception("Invalid Part Key. Please make sure you have a valid part key.")
            End Try
            ' A complex part is refused as the reference even when its key is valid.
            Select Case part.pType
                Case PartTypeEnum.Complex
                    Throw New Exception("Please select a non-complex part as a part key.")
                Case Else
            End Select
            If rdbModify.Checked Then
                ' In modify mode with nothing selected, Apply does nothing and shows no message.
                Dim sf As SensorFunction = ListBox1.SelectedItem
                If Not sf Is Nothing Then
                    sf.Modify(txtName.Text, txtExpression.Text, txtGlbPartKey.Text, chkIsFromInPart.Checked, chkExclude.Checked)
                    DoCmd("Modified sensor < " & txtName.Text & " >", True)
                End If
            Else
                ' The new function is only appended to the shared collection here. The list box
                ' shows it after RefreshListBox next runs, for example on switching to modify
                ' mode.
                Dim sf As SensorFunction = New SensorFunction(txtName.Text, txtExpression.Text, txtGlbPartKey.Text, chkIsFromInPart.Checked, chkExclude.Checked)
                CMod.sensorFunctions.Add(sf)
                DoCmd("Created sensor < " & txtName.Text & " >", True)
            End If

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub
    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        Try
            Dim sf As SensorFunction = ListBox1.SelectedItem
            If Not sf Is Nothing Then
                ' Removing the item from both places keeps the list in step without a full
                ' refresh.
                CMod.sensorFunctions.Remove(sf)
                ListBox1.Items.Remove(sf)
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub
    Private Sub rdbModify_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdbModify.CheckedChanged
        Try
            If rdbModify.Checked = True Then
                ' The list is rebuilt on entering modify mode so that functions created in the
                ' meantime appear.
                RefreshListBox()
                pnlModify.Visible = True
            Else
                pnlModify.Visible = False
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub
    Private Sub btnExpressionCalc_Click(sender As System.Object, e As System.EventArgs) Handles btnExpressionCalc.Click
        Try
            Dim cVT As ctlCalculator.calcValueType
            Dim obj As Object = Nothing
            cVT = ctlCalculator.calcValueType.Other
            ' The Other default never reaches ShowCalc, because an empty or "0" key throws first.
            Select Case txtGlbPartKey.Text
                Case "", "0"
                    Throw New Exception("Please specify reference part and whether the expression is from inside the part first.")
                Case Else
                    Dim part As Part = CMod.getPartWGlobalKey(txtGlbPartKey.Text)
                    obj = part
                    ' SolverProp is used when the expression is read from inside the part, and
                    ' UserProp otherwise.
                    If Me.chkIsFromInPart.Checked Then
                        cVT = ctlCalculator.calcValueType.SolverProp
                    Else
                        cVT = ctlCalculator.calcValueType.UserProp
                    End If
            End Select
            ShowCalc(txtExpression, obj, cVT)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub
End Class

''' <summary>
''' Sensor points panel: creates a sensor of the current model, or changes or deletes one chosen
''' from the list. The object type list follows SensorObjType (0 CapNode, 1 FlowBar) and the
''' sensor type list follows SensorType from Temp on.
''' </summary>
Public Class ctlSensors
    ''' <summary>
    ''' Keeps the current model's sensor list in the list box and lets the user create, change or
    ''' delete sensors through it. The combo boxes hold each enum value at its value minus one, so
    ''' selecting a sensor subtracts one to show it and Apply adds one back. Apply first checks that
    ''' the typed global part key finds a part in CMod, then either modifies the sensor selected in
    ''' the list or adds a new one. Each change is logged through DoCmd. The list is rebuilt from
    ''' CMod.sensors, and the earlier selection is restored only if that same sensor object is still
    ''' there.
    ''' </summary>
    Public Sub RefreshListBox()
        Dim selS As Sensor = ListBox1.SelectedItem
        ListBox1.Items.Clear()
        For Each s As Sensor In CMod.sensors
            ListBox1.Items.Add(s)
        Next
        If Not selS Is Nothing AndAlso ListBox1.Items.Contains(selS) Then
            ListBox1.SelectedItem = selS
        End If
    End Sub
    Private Sub ctlSensors_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' A panel opened from the canvas has its object type set already.
        If cboSensorObjType.SelectedIndex = -1 Then cboSensorObjType.SelectedIndex = 1
        ' Index 0 is the first sensor type, which Apply stores as enum value 1.
        If cboSensorType.SelectedIndex = -1 Then cboSensorType.SelectedIndex = 0
    End Sub
    Private Sub ListBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Try
            Dim s As Sensor = ListBox1.SelectedItem
            If Not s Is Nothing Then
                txtName.Text = s.name
                txtGlbPartKey.Text = s.objectGlbPartKey
                ' For example, a sensObjType of 2 selects index 1, FlowBar.
                cboSensorObjType.SelectedIndex = s.sensObjType - 1
                cboSensorType.SelectedIndex = s.sensType - 1
                ' The stored node is clamped into the control's range, because setting a Value
                ' outside Minimum..Maximum throws.
                nudNode.Value = Math.Max(nudNode.Minimum, Math.Min(nudNode.Maximum, s.flowbarNodeID))
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub
    Private Sub btnApply_Click(sender As System.Object, e As System.EventArgs) Handles btnApply.Click
        Try
            Dim part As Part = Nothing
            Try
                part = CMod.getPartWGlobalKey(txtGlbPartKey.Text)
            Catch ex As Exception
            End Try
            ' A lookup that throws and one that returns Nothing both end here, so the error is
            ' reported and no sensor is touched.
            If part Is Nothing Then Throw New Exception("Invalid Part Key. Please make sure you have a valid part key.")
            Dim objType As Sensor.SensorObjType = cboSensorObjType.SelectedIndex + 1
            Dim sensType As Sensor.SensorType = cboSensorType.SelectedIndex + 1
            ' The node only applies to flow bars; a capacitance node has one temperature.
            Dim nodeID As Integer = If(objType = Sensor.SensorObjType.FlowBar, CInt(nudNode.Value), 1)
            If rdbModify.Checked Then
                Dim s As Sensor = ListBox1.SelectedItem
                If Not s Is Nothing Then
                    s.Modify(txtName.Text, sensType, objType, txtGlbPartKey.Text, nodeID)
                    DoCmd("Modified sensor < " & txtName.Text & " >", True)
                    RefreshListBox()
                End If
            Else
                ' The list is not rebuilt here; new sensors appear when the Modify option is
                ' checked again.
                CMod.sensors.Add(New Sensor(txtName.Text, sensType, objType, txtGlbPartKey.Text, nodeID))
                DoCmd("Created sensor < " & txtName.Text & " >", True)
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub
    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        Try
            Dim s As Sensor = ListBox1.SelectedItem
            If Not s Is Nothing Then
                ' The sensor is removed from the model and from the list by reference; its name
                ' can still be read for the log.
                CMod.sensors.Remove(s)
                ListBox1.Items.Remove(s)
                DoCmd("Deleted sensor < " & s.name & " >", True)
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub
    Private Sub rdbModify_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdbModify.CheckedChanged
        Try
            If rdbModify.Checked = True Then
                ' Rebuilding here shows sensors created while in create mode.
                RefreshListBox()
                pnlModify.Visible = True
            Else
                pnlModify.Visible = False
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub
End Class

''' <summary>
''' Thermal port properties, as ctlFlowPort for flow ports: name, solver id, position, colour,
''' shape, description and the port's thermal values (mass, specific heat, temperature, whether
''' it is fixed, heat input). Apply writes the user properties and the enclosing type's port.
''' </summary>
Public Class ctlThermalPort
    ''' <summary>
    ''' Edits a thermal port part through its user properties. The constructor keeps the part and
    ''' its global key and pairs the value text boxes and labels with valNames by index. It also
    ''' gives the position control the type that encloses the port: the parent part's type, or else
    ''' the model's complex definition type. Load reads each user property by name into the
    ''' controls, and Apply writes them back in the same way. Apply then copies the name, position,
    ''' shape and colour onto the port with the same solver id in the enclosing type. Any failure is
    ''' reported by PrintErr, and the panel stays open.
    ''' </summary>
    Dim dpt As GlbParts.DynaPartType
    Dim prtGlbKey As String
    Dim prt As GlbParts.Part
    ' The thermal values: text box, label and user property, in the same order.
    Dim txtVals() As TextBox
    Dim lblVals() As Label
    ''' <summary>
    ''' These names must match the part's user property names, and index i goes with txtVals(i) and
    ''' lblVals(i).
    ''' </summary>
    Dim valNames() As String = {"Mass", "Specific_Heat", "Temperature", "Heat_Input"}

    Public Sub New(ByVal dpt_ As GlbParts.DynaPartType, ByVal prt_ As GlbParts.Part)

        ' This call is required by the designer.
        InitializeComponent()

        dpt = dpt_
        prt = prt_
        prtGlbKey = prt_.GlobalKey
        ' The order must follow valNames: txtMass for "Mass", txtSpecificHeat for "Specific_Heat",
        ' and so on.
        txtVals = {txtMass, txtSpecificHeat, txtTemperature, txtHeatInput}
        lblVals = {Label2, Label8, Label9, Label10}
        ' Add any initialization after the InitializeComponent() call.
        If prt_.parentPart IsNot Nothing Then
            ' If there is neither a parent part nor a complex definition, the position control
            ' gets no type.
            CtlPortPosition1.SetDPTAndPart(prt_.parentPart.DP_Type, prtGlbKey)
        ElseIf prt_.ParentModel.complexDefinition IsNot Nothing Then
            CtlPortPosition1.SetDPTAndPart(prt_.ParentModel.GetDPT, prtGlbKey)
        End If

    End Sub

    ''' <summary>
    ''' Every field that is read or written goes through this name lookup in the part's own user
    ''' properties.
    ''' </summary>
    Public Function GetUprop(ByVal upropName As String) As GlbParts.UserProp
        Return GlbUtility.Util.getUPropFromList(upropName, prt.userProps)
    End Function

    Private Sub ctlThermalPort_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' This gives the shape a selection even if Load fails before the stored shape is read.
            cboShape.SelectedIndex = 0
            txtName.Text = GetUprop("Name").value
            txtSolverID.Text = GlbUtility.Util.GetLocalKeyFromKey(prtGlbKey)
            For i As Integer = 0 To valNames.Length - 1
                Dim up As GlbParts.UserProp = GetUprop(valNames(i))
                txtVals(i).Text = up.value
                ' The unit follows the value, as stored with it.
                If up.UnitName <> "" Then lblVals(i).Text &= " [" & up.UnitName & "]"
            Next
            ' Only the text "1" counts as fixed; any other value clears the box.
            chkTempFixed.Checked = (GetUprop("is_Temperature_Fixed").value = "1")
            Dim up_ As GlbParts.UserProp = GetUprop("Color")
            ' A missing colour value is shown as red.
            picColor.BackColor = If(up_.value Is Nothing, Color.Red, GlbUtility.Util.getColorFromNameOrARGB(up_.value))
            cboShape.SelectedIndex = CInt(GetUprop("Shape").value)
            txtDescription.Text = GetUprop("Description").value
            ' The stored locations are percentages of the part's size.
            CtlPortPosition1.SetPicPositionOfPort(CtlPortPosition1.picPort, CInt(GetUprop("X_Location").value), CInt(GetUprop("Y_Location").value))
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Try
            Dim xRel As Integer
            Dim yRel As Integer
            ' For example, with the part at Left 10 and Width 200 and the port at Left 100 and
            ' Width 20, xRel = 100 * (90 + 10) / 200 = 50.
            With CtlPortPosition1
                ' Centre of the port marker as a whole percentage of the part's size (as ctlFlowPort).
                xRel = CInt(100 * ((.picPort.Left - .picPart.Left) + 0.5 * .picPort.Width) / .picPart.Width)
                yRel = CInt(100 * ((.picPort.Top - .picPart.Top) + 0.5 * .picPort.Height) / .picPart.Height)
            End With
            GetUprop("Name").value = txtName.Text
            GetUprop("SolverID").value = txtSolverID.Text
            GetUprop("X_Location").value = CStr(xRel)
            GetUprop("Y_Location").value = CStr(yRel)
            GetUprop("Color").value = GlbUtility.Util.getColorName(picColor.BackColor)
            GetUprop("Shape").value = CStr(cboShape.SelectedIndex)
            GetUprop("Description").value = txtDescription.Text
            For i As Integer = 0 To valNames.Length - 1
                GetUprop(valNames(i)).value = txtVals(i).Text
            Next
            GetUprop("is_Temperature_Fixed").value = If(chkTempFixed.Checked, "1", "0")

            ' Only the model's complex definition type is updated below, and a part with no
            ' ParentModel would throw here after its user properties were already written.
            Dim prt_ As GlbParts.Part = GlbMain.CMod.getPartWGlobalKey(prtGlbKey)
            Dim pdpt As GlbParts.DynaPartType = Nothing
            If prt_.ParentModel IsNot Nothing AndAlso prt_.ParentModel.complexDefinition IsNot Nothing Then
                pdpt = prt_.ParentModel.GetDPT
            End If
            If pdpt IsNot Nothing Then
                ' A solver id that is not a number throws here, after the user properties are set,
                ' so the panel stays open.
                Dim sid As Integer = CInt(txtSolverID.Text)
                For Each p As GlbConnections.Port In pdpt.lstPorts
                    ' Only the first port with this solver id is changed.
                    If p.solverID = sid Then
                        p.yLocRel = yRel
                        p.xLocRel = xRel
                        p.displayName = txtName.Text
                        p.shape = CType(cboShape.SelectedIndex, GlbConnections.Port.PortShape)
                        p.colorName = GetUprop("Color").value
                        p.isThermal = True
                        Exit For
                    End If
                Next
            End If
            ' The panel closes only after every write has succeeded.
            GlbDocks.DockManager.CloseDockOfCtl(Me)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub picColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picColor.Click
        Try
            ' The chosen colour is only shown here and is stored when Apply is pressed.
            If ColorDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                picColor.BackColor = ColorDialog.Color
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
End Class

''' <summary>
''' Edits the user properties of one flow port part and its position on a picture of the owning
''' part. The constructor keeps the part and its global key, and gives the position control the type
''' of the parent part or parent model. Load copies the part's user properties into the controls and
''' places the port marker. Apply writes the controls back into those properties and, when the
''' part's model has a complex definition, also updates the matching port in that model's type
''' before closing the dock. Each event handler sends its exceptions to PrintErr instead of
''' rethrowing them.
''' </summary>
Public Class ctlFlowPort
    Dim dpt As GlbParts.DynaPartType
    Dim prtGlbKey As String
    Dim prt As GlbParts.Part

    Public Sub New(ByVal dpt_ As GlbParts.DynaPartType, ByVal prt_ As GlbParts.Part)

        ' This call is required by the designer.
        InitializeComponent()

        dpt = dpt_
        prt = prt_
        ' The key is kept separately because Apply looks the part up again by this key rather than
        ' reusing prt.
        prtGlbKey = prt_.GlobalKey
        ' Add any initialization after the InitializeComponent() call.
        If prt_.parentPart IsNot Nothing Then
            ' A parent part takes priority over the parent model; if neither applies, the position
            ' control is given no type.
            CtlPortPosition1.SetDPTAndPart(prt_.parentPart.DP_Type, prtGlbKey)
        ElseIf prt_.ParentModel.complexDefinition IsNot Nothing Then
            CtlPortPosition1.SetDPTAndPart(prt_.ParentModel.GetDPT, prtGlbKey)
        End If

    End Sub

    ''' <summary>
    ''' Searches only the userProps of the part passed to the constructor.
    ''' </summary>
    Public Function GetUprop(ByVal upropName As String) As GlbParts.UserProp
        Dim up As GlbParts.UserProp = Nothing

        up = GlbUtility.Util.getUPropFromList(upropName, prt.userProps)

        Return up

    End Function

    Private Sub ctlFlowPort_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Index 0 is set first so that both combos still have a selection if a later
            ' conversion throws and the rest of the loading is skipped.
            cboInletOutlet.SelectedIndex = 0
            cboShape.SelectedIndex = 0

            Dim up As GlbParts.UserProp
            up = GetUprop("Name")
            txtName.Text = up.value

            '' get the corresponding local key
            txtSolverID.Text = GlbUtility.Util.GetLocalKeyFromKey(prtGlbKey)

            Dim xLoc As Integer
            Dim yLoc As Integer
            '' X_Location
            up = GetUprop("X_Location")
            ' Locations are stored as strings, so a non-numeric value throws here and the controls
            ' below keep their defaults.
            xLoc = CInt(up.value)
            up = GetUprop("Y_Location")
            yLoc = CInt(up.value)

            '' Inlet outlet
            up = GetUprop("Inlet_Outlet")
            cboInletOutlet.SelectedIndex = CInt(up.value)

            '' color
            up = GetUprop("Color")
            ' A color property with no value falls back to blue.
            If up.value Is Nothing Then
                picColor.BackColor = Color.Blue
            Else
                picColor.BackColor = GlbUtility.Util.getColorFromNameOrARGB(up.value)
            End If

            '' shape
            up = GetUprop("Shape")
            cboShape.SelectedIndex = CInt(up.value)


            '' description
            up = GetUprop("Description")
            txtDescription.Text = up.value

            '' then set the position of the port up to the picture
            CtlPortPosition1.SetPicPositionOfPort(CtlPortPosition1.picPort, xLoc, yLoc)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub AddOtherPorts(ByVal dpt_ As GlbParts.DynaPartType)
        ' The edited port is identified by the numeric local key and skipped, so only the other
        ' ports of the type are drawn as markers.
        Dim solverID As Integer = CInt(GlbUtility.Util.GetLocalKeyFromKey(prtGlbKey))
        For Each p As GlbConnections.Port In dpt_.lstPorts
            If p.solverID = solverID Then
                Continue For
            End If
            Dim picG As New PictureBox
            picG.Height = 10
            picG.Width = 10
            picG.BorderStyle = BorderStyle.FixedSingle
            ' Markers are 10 by 10 boxes, pink for thermal ports and light blue for all others.
            If p.isThermal = True Then
                picG.BackColor = Color.Pink
            Else
                picG.BackColor = Color.LightBlue
            End If
            picG.BringToFront()
            CtlPortPosition1.Controls.Add(picG)
            CtlPortPosition1.SetPicPositionOfPort(picG, p.xLocRel, p.yLocRel)

        Next

        ' Sending the part picture to the back keeps the added markers visible above it.
        CtlPortPosition1.picPart.SendToBack()

    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Try
            Dim xRel As Integer
            Dim yRel As Integer
            '' Set Properties
            With CtlPortPosition1
                ' Stores the port centre as a percentage of the part picture. For example, port
                ' left 50, part left 20, port width 10 and part width 200 give 100*(30+5)/200 =
                ' 17.5, which CInt rounds to 18.
                xRel = CInt(100 * ((.picPort.Left - .picPart.Left) + 0.5 * .picPort.Width) / .picPart.Width)
                yRel = CInt(100 * ((.picPort.Top - .picPart.Top) + 0.5 * .picPort.Height) / .picPart.Height)
            End With
            Dim upn As GlbParts.UserProp
            Dim up As GlbParts.UserProp
            Dim upLocX As GlbParts.UserProp
            Dim upLocY As GlbParts.UserProp
            Dim upInOut As GlbParts.UserProp
            Dim upColor As GlbParts.UserProp
            Dim upSolarID As GlbParts.UserProp
            Dim upShape As GlbParts.UserProp

            '' set the user properties
            upn = GetUprop("Name")
            upn.value = txtName.Text

            '' solver ID
            upSolarID = GetUprop("SolverID")
            ' The solver ID is saved exactly as typed; the CInt below throws on non-numeric text,
            ' which leaves the dock open.
            upSolarID.value = txtSolverID.Text

            '' Xloc
            upLocX = GetUprop("X_Location")
            upLocX.value = CStr(xRel)
            ' yloc
            upLocY = GetUprop("Y_Location")
            upLocY.value = CStr(yRel)

            '' inlet outlet
            upInOut = GetUprop("Inlet_Outlet")
            upInOut.value = CStr(cboInletOutlet.SelectedIndex)

            '' color
            upColor = GetUprop("Color")
            upColor.value = GlbUtility.Util.getColorName(picColor.BackColor)

            '' shape
            upShape = GetUprop("Shape")
            upShape.value = CStr(cboShape.SelectedIndex)

            '' description
            up = GetUprop("Description")
            up.value = txtDescription.Text

            Dim prt_ As GlbParts.Part
            ' The part is fetched again from the global model by key, so this lookup must find the
            ' same part the control was built for.
            prt_ = GlbMain.CMod.getPartWGlobalKey(prtGlbKey)

            Dim dpt As GlbParts.DynaPartType
            dpt = Nothing

            ' Without a complex definition on the parent model, only the user properties are
            ' changed.
            If prt_.ParentModel IsNot Nothing Then
                If prt_.ParentModel.complexDefinition IsNot Nothing Then
                    '' get the dpt for the parent dpt
                    dpt = prt_.ParentModel.GetDPT
                End If
            End If

            If dpt IsNot Nothing Then
                Dim sid As Integer = CInt(upSolarID.value)
                Dim p As GlbConnections.Port = Nothing
                Dim p_ As GlbConnections.Port
                ' The first port whose solver ID matches is used; if none matches, no port is
                ' updated.
                For Each p_ In dpt.lstPorts
                    If p_.solverID = sid Then
                        p = p_
                        Exit For
                    End If
                Next

                If p IsNot Nothing Then
                    '' update all of the values
                    p.yLocRel = yRel
                    p.xLocRel = xRel
                    p.displayName = txtName.Text
                    ' The combo indexes are cast straight to the enums, so the item order in each
                    ' combo must match the enum order.
                    p.shape = CType(CInt(upShape.value), GlbConnections.Port.PortShape)
                    p.inletOutlet = CType(CInt(upInOut.value), GlbConnections.Port.PortInletOutlet)
                    p.colorName = upColor.value
                    ' The edited port is always marked as non-thermal here.
                    p.isThermal = False

                End If
            End If

            '' close out the dock
            GlbDocks.DockManager.CloseDockOfCtl(Me)

        Catch ex As Exception
            ' Properties assigned before a failure keep their new values, and the dock stays open.
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub picColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picColor.Click
        Try
            ' A chosen color only changes the preview; it is stored when Apply runs, and Cancel
            ' leaves the current color unchanged.
            If ColorDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                '' assign the chosen color up
                picColor.BackColor = ColorDialog.Color
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try

    End Sub
End Class

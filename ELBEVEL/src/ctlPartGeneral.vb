''' <summary>
''' Edits the general settings of a part type in a user control: its name, description, ID, image,
''' graphical representation and ports. setDCTAndPart must be called first to supply the component
''' type and, optionally, a placed part; the dct property then prefers the part's own type link over
''' the stored field. Edits go through GetDPT(True), which may first replace the current type with a
''' copy that is added to the current model, and may move the placed part onto that copy, so the
''' changes are made on the copy. After an edit, TryUpdatePart pushes the type's graphic and image
''' onto the placed part, and TryUpdateSubComponents writes the port settings into the matching port
''' parts inside a model. Port edits rebuild the port list and the position sub-control through
''' LoadPorts and SetPortOnTab.
''' </summary>
Public Class ctlPartGeneral
    ''' <summary>
    ''' Component type last given to setDCTAndPart or swapped in by GetDPT; read it through the dct
    ''' property, which overwrites it from prt whenever a part is set.
    ''' </summary>
    Dim _dct As GlbParts.DynaComponentType
    ''' <summary>
    ''' Path of the last image chosen in picIcon_Click; only that handler uses it.
    ''' </summary>
    Dim imgFilePath As String
    ''' <summary>
    ''' Placed part being edited, or Nothing when a bare type is edited; when set, its partTypeLink
    ''' takes precedence over _dct.
    ''' </summary>
    Dim prt As GlbParts.Part
#Region "Main Interface Functions"
    '******************************************************************************************************************
    '*  Set the controls DynaComponentType and part (if it's on the current window)
    '******************************************************************************************************************
    Public Sub setDCTAndPart(ByVal dynaCmpT_ As GlbParts.DynaComponentType, ByVal prt_ As GlbParts.Part)
        _dct = dynaCmpT_
        prt = prt_
        ' The ID can be typed only when no placed part is given; btnModifyGeneral_Click writes
        ' txtUniqueID back into the type under the same condition.
        If prt_ Is Nothing Then
            txtUniqueID.Enabled = True
        Else
            txtUniqueID.Enabled = False
        End If

    End Sub
    '******************************************************************************************************************
    '*  Attempts to cast the general object to a DPT object
    '******************************************************************************************************************
    Public ReadOnly Property GetTheDPT() As GlbParts.DynaPartType
        Get
            ' A part type is returned unchanged; any other component type is cast to a model and
            ' its complexDefinition supplies the part type, so a type that is neither fails the
            ' cast below.
            If TypeOf (dct) Is GlbParts.DynaPartType Then Return CType(dct, GlbParts.DynaPartType)
            Dim mod_ As GlbModel.Model = CType(dct, GlbModel.Model)
            Return mod_.complexDefinition
        End Get
    End Property
    '******************************************************************************************************************
    '*  Generic method for retrieving the current dynaCmpT of control. Handles whether the DCT is part part of the model
    '*  though its master list
    '******************************************************************************************************************
    Public ReadOnly Property dct() As GlbParts.DynaComponentType
        Get
            ' The part's link is re-read on every call so the control follows the part when GetDPT
            ' relinks it to a copy; the field is updated too, so it still holds the latest type.
            If prt IsNot Nothing Then _dct = prt.partTypeLink
            Return _dct
        End Get

    End Property

#End Region

#Region "Sub Function Definitions"
    '******************************************************************************************************************
    '*  Get current DPT
    '   If we are attempting to modify the info and the DCT is original -> we need to create a new DCT and DPT
    '******************************************************************************************************************
    Public Function GetDPT(ByVal toModify As Boolean) As GlbParts.DynaPartType
        ' Callers that only read pass False and get the current type back unchanged.
        Dim dpt As GlbParts.DynaPartType = GetTheDPT
        If (toModify AndAlso Not GlbMain.CMod Is Nothing) Then
            ' Copy-on-write: when the type is the original for its ID in the current model, or is
            ' not unique, it is copied before editing. With no current model (CMod Nothing), the
            ' type is edited in place.
            If GlbMain.CMod.isDCToriginalOfItsID(dct) OrElse (Not dpt.isUnique) Then
                Dim dct_ As GlbParts.DynaComponentType = Nothing
                Dim dpt_ As GlbParts.DynaPartType = Nothing
                ' A model is copied whole and its part type is taken from the copy; a plain part
                ' type's copy serves as both the new component type and the part type.
                If dct.IsModel Then
                    dct_ = CType(dct, GlbModel.Model).Copy
                    dpt_ = dct_.GetDPT
                Else
                    dpt_ = dpt.Copy
                    dct_ = dpt_
                End If
                ' Point the control at the copy so that later reads of dct return it even when no
                ' part is set.
                _dct = dct_
                dpt_.dateModified = Now
                ' The copy is offered to the current model's component types; the False argument
                ' is passed as it stands.
                GlbMain.CMod.TryAddModelComponentType(dct_, False)
                ' Move the placed part from the old type's parts list to the copy's, relink it and
                ' give it the copy's modified date, so the part and the type it links to agree.
                If Not prt Is Nothing Then
                    prt.prtTypeDate = dpt_.dateModified
                    dpt.parts.Remove(prt)
                    prt.partTypeLink = dct_
                    dpt_.parts.Add(prt)
                End If

                ' The port list and position control were built from the old type, so both are
                ' rebuilt from the copy before it is returned.
                LoadPorts()
                SetPortOnTab()

                Return dpt_
            End If
        End If
        ' No copy was needed, so edits go to the type that is already linked.
        Return dpt
    End Function
    '******************************************************************************************************************
    '*  Gets the currently selected port
    '******************************************************************************************************************
    Public Function GetPortNewOrOld() As GlbConnections.Port
        ' The list item may belong to the type as it was before GetDPT makes a copy.
        Dim port_ As GlbConnections.Port = lboxPorts.SelectedItem
        Dim tPort As GlbConnections.Port = port_
        Dim dpT As GlbParts.DynaPartType = GetDPT(True)
        ' The port is looked up by key in the type returned by GetDPT(True), so when a copy was
        ' just made the caller edits the copy's port rather than the one shown in the list. For
        ' example, editing port key K on an original type returns port K of the new copy.
        tPort = dpT.getPort(port_.key)
        Return tPort
    End Function
    '******************************************************************************************************************
    '*  Try to update the part
    '******************************************************************************************************************
    Public Sub TryUpdatePart()
        Try
            ' Only a placed part has its own graphic and image to refresh; with no part the method
            ' does nothing.
            If Not prt Is Nothing Then
                Dim dpT As GlbParts.DynaPartType = GetDPT(False)

                ' When both the part and the type use icons, only the size is taken from the type,
                ' and the part's saved x and y are restored so it stays where it was placed.
                If TypeOf (prt.graphicRep) Is GlbParts.Part.GraphicalIcon AndAlso TypeOf (dpT.graphicRep) Is GlbParts.Part.GraphicalIcon Then
                    Dim gIcn As GlbParts.Part.GraphicalIcon = prt.graphicRep
                    Dim x As Integer = gIcn.xLoc
                    Dim y As Integer = gIcn.yLoc
                    With CType(dpT.graphicRep, GlbParts.Part.GraphicalIcon)
                        gIcn.width = .width
                        gIcn.height = .height
                    End With
                    gIcn.xLoc = x
                    gIcn.yLoc = y
                Else
                    ' Any other combination replaces the part's graphic with a copy of the type's
                    ' graphic, so the part takes the type's coordinates.
                    prt.graphicRep = dpT.graphicRep.Copy
                End If
                ' A clone gives the part its own image object instead of sharing the type's.
                prt.img = dpT.img.Clone
                ' Runs last, after the new graphic and image are in place.
                prt.setCnxPtReals()
            End If
        Catch ex As Exception
            ' Errors are reported through PrintErr and not rethrown, so the calling handler
            ' carries on.
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    '******************************************************************************************************************
    '*  Sets the values of the subcomponents
    '******************************************************************************************************************
    Public Sub TryUpdateSubComponents(ByVal port_ As GlbConnections.Port)
        ' Only models have sub-parts to keep in step; for a plain part type nothing happens.
        If TypeOf (dct) Is GlbModel.Model Then
            Dim mod_ As GlbModel.Model = CType(dct, GlbModel.Model)
            For Each p2 As GlbParts.Part In mod_.getCurrWindowParts
                If p2.pType = GlbParts.PartTypeEnum.FlowPort OrElse p2.pType = GlbParts.PartTypeEnum.ThermalPort Then
                    ' A flow or thermal port part in the model's current window matches the edited
                    ' port when its Key equals the port's solverID.
                    If p2.Key = port_.solverID Then
                        Dim pUp As GlbParts.UserProp
                        Dim xUp As GlbParts.UserProp
                        Dim yUp As GlbParts.UserProp
                        Dim colorUp As GlbParts.UserProp
                        Dim shapeUp As GlbParts.UserProp
                        Dim inletOutletup As GlbParts.UserProp
                        ' Each port setting is written to the sub-part's user property of the same
                        ' fixed name: Name, X_Location, Y_Location, Color and Shape.
                        pUp = GlbUtility.Util.getUPropFromList("Name", p2.userProps)
                        pUp.value = port_.displayName
                        xUp = GlbUtility.Util.getUPropFromList("X_Location", p2.userProps)
                        xUp.value = port_.xLocRel
                        yUp = GlbUtility.Util.getUPropFromList("Y_Location", p2.userProps)
                        yUp.value = port_.yLocRel
                        colorUp = GlbUtility.Util.getUPropFromList("Color", p2.userProps)
                        colorUp.value = port_.colorName
                        shapeUp = GlbUtility.Util.getUPropFromList("Shape", p2.userProps)
                        ' Enum values are stored as integers; for example, a shape at enum index 2
                        ' is stored as 2.
                        shapeUp.value = CInt(port_.shape)
                        ' Only flow ports carry an Inlet_Outlet property; thermal ports skip it.
                        If p2.pType = GlbParts.PartTypeEnum.FlowPort Then
                            inletOutletup = GlbUtility.Util.getUPropFromList("Inlet_Outlet", p2.userProps)
                            inletOutletup.value = CInt(port_.inletOutlet)
                        End If
                    End If
                End If
            Next
        End If
    End Sub
#End Region

#Region "Sub Control Code"
    '******************************************************************************************************************
    '*  Enables and disables the line controls depending on whether the user checked the line
    '******************************************************************************************************************
    Private Sub rdbLine_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbFlowLine.CheckedChanged, rdbResistance.CheckedChanged
        Try
            ' Flow lines and resistances share pnlLine. It is moved to the icon panel's left edge
            ' so both panels sit in the same spot and only one is shown at a time.
            If rdbFlowLine.Checked OrElse rdbResistance.Checked Then
                pnlLine.Left = pnlIcon.Left
                pnlIcon.Hide()
                pnlLine.Show()
            Else
                pnlLine.Hide()
                pnlIcon.Show()
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    '******************************************************************************************************************
    '*  Sets the Graphical representation of the dynaCmpType.
    '******************************************************************************************************************
    Public Sub ModifyGREP()
        ' A writable type is taken first, so the graphic change goes to a copy when one is
        ' required.
        Dim dpt As GlbParts.DynaPartType = GetDPT(True)

        If rdbIcon.Checked Then
            ' A new graphic object is created only when the stored graphic does not match the
            ' chosen kind. Otherwise the existing object is updated in place and keeps the fields
            ' not set here.
            If dpt.graphicRep Is Nothing OrElse TypeOf (dpt.graphicRep) IsNot GlbParts.Part.GraphicalIcon Then
                dpt.graphicRep = New GlbParts.Part.GraphicalIcon
            End If
            With CType(dpt.graphicRep, GlbParts.Part.GraphicalIcon)
                ' Non-numeric text makes CInt throw; when called from btnModifyGeneral_Click, that
                ' handler catches and reports the error.
                .height = CInt(txtIconHeight.Text)
                .width = CInt(txtIconWidth.Text)
            End With

        ElseIf rdbFlowLine.Checked Then
            If dpt.graphicRep Is Nothing OrElse TypeOf (dpt.graphicRep) IsNot GlbParts.Part.GraphicalFlow Then
                dpt.graphicRep = New GlbParts.Part.GraphicalFlow
            End If
            With CType(dpt.graphicRep, GlbParts.Part.GraphicalFlow)
                .x1Loc = CInt(txtXmin.Text)
                .x2Loc = CInt(txtXmax.Text)
                .y1Loc = CInt(txtYmin.Text)
                .y2Loc = CInt(txtYmax.Text)
                ' Colours are read from the picture boxes' BackColor, which the colour dialog
                ' handlers set.
                .borderColor = picBorderColor.BackColor
                .penColor = picMainColor.BackColor
                .penWidth = CInt(txtLineWidth.Text)
                .borderWidth = CInt(txtLineBorderWidth.Text)
            End With
        ElseIf rdbResistance.Checked Then
            If dpt.graphicRep Is Nothing OrElse TypeOf (dpt.graphicRep) IsNot GlbParts.Part.GraphicalResist Then
                dpt.graphicRep = New GlbParts.Part.GraphicalResist
            End If
            ' A resistance takes only its end points; the pen and border settings apply to flow
            ' lines alone.
            With CType(dpt.graphicRep, GlbParts.Part.GraphicalResist)
                .x1Loc = CInt(txtXmin.Text)
                .x2Loc = CInt(txtXmax.Text)
                .y1Loc = CInt(txtYmin.Text)
                .y2Loc = CInt(txtYmax.Text)
            End With
        End If
    End Sub
    '******************************************************************************************************************
    '*  Modifies the general properties
    '******************************************************************************************************************
    Private Sub btnModifyGeneral_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModifyGeneral.Click
        Try
            ' All the general fields are written to the writable type, which may be a new copy.
            Dim dpt As GlbParts.DynaPartType = GetDPT(True)
            dpt.description = txtPartDescription.Text
            ' The ID is changed only for a bare type, which matches txtUniqueID being enabled only
            ' in that case.
            If prt Is Nothing Then
                dpt.id = txtUniqueID.Text
            End If
            ' Four cases: no info with text entered creates it; existing info with text entered
            ' updates the file name; existing info with empty text removes it; no info with empty
            ' text leaves it as Nothing.
            If dpt.electrofloInfo Is Nothing Then
                If txtElectroFloModel.Text <> "" Then
                    dpt.electrofloInfo = New GlbParts.DynaPartType.ElectroFloInformation(txtElectroFloModel.Text)
                End If
            Else
                If txtElectroFloModel.Text <> "" Then
                    dpt.electrofloInfo.electrofloFileName = txtElectroFloModel.Text
                Else
                    dpt.electrofloInfo = Nothing
                End If
            End If

            dpt.name = txtName.Text
            ' The graphic is applied before TryUpdatePart so the placed part copies the updated
            ' graphic and not the old one.
            ModifyGREP()
            TryUpdatePart()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    '******************************************************************************************************************
    '*  Loads the Dyna part type. 
    '******************************************************************************************************************
    Public Sub LoadDPT()
        ' Loading only reads, so it never creates a copy of the type.
        Dim prt_ As GlbParts.DynaPartType = GetDPT(False)
        If prt_ Is Nothing Then Exit Sub

        prt_.setProperties()
        ' A clone is shown so the picture box does not hold the type's own image object.
        Me.picIcon.Image = prt_.img.Clone
        Me.txtName.Text = prt_.name
        Me.lblPartType.Text = prt_.prtType.ToString
        Me.lblDateModified.Text = prt_.dateModified.ToString
        ' Empty text stands for no file; btnModifyGeneral_Click reads empty text the same way and
        ' removes the info.
        If Not prt_.electrofloInfo Is Nothing Then
            txtElectroFloModel.Text = prt_.electrofloInfo.electrofloFileName
        Else
            txtElectroFloModel.Text = ""
        End If


        ' Only the boxes for the stored graphic kind are filled; the boxes for the other kinds
        ' keep whatever they last held.
        If TypeOf prt_.graphicRep Is GlbParts.Part.GraphicalIcon Then
            rdbIcon.Checked = True
            With CType(prt_.graphicRep, GlbParts.Part.GraphicalIcon)
                txtIconWidth.Text = CStr(.width)
                txtIconHeight.Text = CStr(.height)
            End With
        ElseIf TypeOf prt_.graphicRep Is GlbParts.Part.GraphicalFlow Then
            ' Checking this raises rdbLine_CheckedChanged, which swaps in the line panel.
            rdbFlowLine.Checked = True
            With CType(prt_.graphicRep, GlbParts.Part.GraphicalFlow)
                txtXmin.Text = CStr(.x1Loc)
                txtYmin.Text = CStr(.y1Loc)
                txtXmax.Text = CStr(.x2Loc)
                txtYmax.Text = CStr(.y2Loc)
                txtLineWidth.Text = CStr(.penWidth)
                txtLineBorderWidth.Text = CStr(.borderWidth)
                picBorderColor.BackColor = .borderColor
                picMainColor.BackColor = .penColor
            End With
        ElseIf TypeOf prt_.graphicRep Is GlbParts.Part.GraphicalResist Then
            rdbResistance.Checked = True
            With CType(prt_.graphicRep, GlbParts.Part.GraphicalResist)
                txtXmin.Text = CStr(.x1Loc)
                txtYmin.Text = CStr(.y1Loc)
                txtXmax.Text = CStr(.x2Loc)
                txtYmax.Text = CStr(.y2Loc)
            End With
        End If

        txtPartDescription.Text = prt_.description
        ' The Key is shown here, and btnModifyGeneral_Click writes the box back into id for bare
        ' types.
        txtUniqueID.Text = prt_.Key


        LoadPorts()

        lblFileLocation.Text = prt_.filePath
        ' For a model, its file name replaces the part type's file path in the label.
        If Not dct Is Nothing AndAlso dct.IsModel Then
            Dim m As GlbModel.Model = CType(dct, GlbModel.Model)
            lblFileLocation.Text = m.fileName
        End If

    End Sub
    '******************************************************************************************************************
    '*  Loads all of the ports onto the sub control
    '******************************************************************************************************************
    Public Sub LoadPorts()
        Dim dpT As GlbParts.DynaPartType = GetDPT(False)
        ' The list box is bound directly to the type's own port list.
        lboxPorts.DataSource = dpT.lstPorts
        ' Rebinding the same list object does not make the list box read it again, so the
        ' CurrencyManager for that list is refreshed to show added, removed or renamed ports.
        Dim cm As CurrencyManager = CType(Me.BindingContext(dpT.lstPorts), CurrencyManager)
        cm.Refresh()
    End Sub
    '******************************************************************************************************************
    '*  Get a new picture from the user and set it to their icon
    '******************************************************************************************************************
    Private Sub picIcon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picIcon.Click
        Try
            ' Uses the image dialog that belongs to the main display form.
            With My.Forms.formSystemDisplay.OpenFileDialogImage
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    imgFilePath = .FileName
                    ' The chosen file must exist before anything is changed.
                    If IO.File.Exists(imgFilePath) Then

                        ' A writable type is taken only after a file is confirmed, so cancelling
                        ' the dialog never copies the type.
                        Dim l_dpt As GlbParts.DynaPartType = GetDPT(True)
                        ' The box is emptied, the type stores the image, then the box is refilled
                        ' from the same file.
                        picIcon.Image = Nothing
                        l_dpt.SetLocalImage(imgFilePath)
                        picIcon.Image = GlbUtility.Util.getImageFromFile(imgFilePath)
                    End If
                End If
            End With
        Catch ex As Exception

            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    '******************************************************************************************************************
    '*  Set the main color of the part
    '******************************************************************************************************************
    Private Sub picMainColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picMainColor.Click
        Try
            If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                picMainColor.BackColor = ColorDialog1.Color
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    '******************************************************************************************************************
    '*  Set the border color of the part
    '******************************************************************************************************************
    Private Sub picBorderColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picBorderColor.Click
        Try
            If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                picBorderColor.BackColor = ColorDialog1.Color
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    '******************************************************************************************************************
    '*  Applies changes to the ports position
    '******************************************************************************************************************
    Private Sub ApplyPortChanges(ByVal ctlPort As ctlPortPosition)
        Dim xPos As Integer
        Dim yPos As Integer
        ' Reads the port picture's current position in the sub-control into xPos and yPos.
        ctlPort.GetPortPositionFromPic(xPos, yPos)
        ' The port comes from GetPortNewOrOld, so the new position lands on the copy when one is
        ' made.
        Dim selPort As GlbConnections.Port = GetPortNewOrOld()
        If Not selPort Is Nothing Then
            selPort.xLocRel = xPos
            selPort.yLocRel = yPos
        End If
        ' The placed part and any matching model port part are then refreshed from the changed
        ' port.
        TryUpdatePart()
        TryUpdateSubComponents(selPort)
    End Sub
    '******************************************************************************************************************
    '*  Applies changes to a ports position
    '******************************************************************************************************************
    Private Sub ApplyPortLocationChanges(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            ' The sender is the port picture, whose parent is the ctlPortPosition built in
            ' SetPortOnTab.
            Dim pic_ctl As PictureBox = CType(sender, PictureBox)
            Dim ctlPort As ctlPortPosition = CType(pic_ctl.Parent, ctlPortPosition)
            ApplyPortChanges(ctlPort)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    '******************************************************************************************************************
    '*  Applies changes to a ports position via a click
    '******************************************************************************************************************
    Private Sub ApplyPortLocationSnapped(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The snap buttons sit directly in the ctlPortPosition, so casting the parent finds
            ' the control to read.
            Dim btn As Button = CType(sender, Button)
            Dim ctlPort As ctlPortPosition = CType(btn.Parent, ctlPortPosition)
            ApplyPortChanges(ctlPort)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    '******************************************************************************************************************
    '*  Set up a ctlPortPosition control for modifications to the ports
    '******************************************************************************************************************
    Private Sub SetPortOnTab()
        ' With nothing selected (for example, an empty port list), the port property panel is
        ' disabled.
        Dim selPort As GlbConnections.Port = lboxPorts.SelectedItem

        If Not selPort Is Nothing Then
            pnlPortProperties.Enabled = True

            ' A fresh position control is built on each selection. Its handlers are attached only
            ' to this instance, and the previous one is removed from the panel and disposed.
            Dim oldCtls(pnlPortPosition.Controls.Count - 1) As Control
            pnlPortPosition.Controls.CopyTo(oldCtls, 0)
            pnlPortPosition.Controls.Clear()
            For Each oldCtl As Control In oldCtls
                oldCtl.Dispose()
            Next
            ' The new position control is tied to the type and the port's solverID, and shows the
            ' port at its stored relative location.
            Dim ctlPort As New ctlPortPosition
            Dim dpT As GlbParts.DynaPartType = GetDPT(False)
            ctlPort.SetDPTAndPart(dpT, CStr(selPort.solverID))
            ctlPort.SetPicPositionOfPort(ctlPort.picPort, selPort.xLocRel, selPort.yLocRel)
            ' The position is applied when the mouse is released over the port picture.
            AddHandler ctlPort.picPort.MouseUp, AddressOf ApplyPortLocationChanges

            ' Each snap button applies the position through the same path as a drag.
            AddHandler ctlPort.btnBotLeft.Click, AddressOf ApplyPortLocationSnapped
            AddHandler ctlPort.btnBotMid.Click, AddressOf ApplyPortLocationSnapped
            AddHandler ctlPort.btnBotRight.Click, AddressOf ApplyPortLocationSnapped
            AddHandler ctlPort.btnMidLeft.Click, AddressOf ApplyPortLocationSnapped
            AddHandler ctlPort.btnMidRight.Click, AddressOf ApplyPortLocationSnapped
            AddHandler ctlPort.btnTopLeft.Click, AddressOf ApplyPortLocationSnapped
            AddHandler ctlPort.btnTopMid.Click, AddressOf ApplyPortLocationSnapped
            AddHandler ctlPort.btnTopRight.Click, AddressOf ApplyPortLocationSnapped
            AddHandler ctlPort.btnMid.Click, AddressOf ApplyPortLocationSnapped
            pnlPortPosition.Controls.Add(ctlPort)
            pnlPortPosition.AutoSize = True


            ' Setting these controls raises their change handlers. Each handler returns at once
            ' when the value already matches the port, so loading a port does not edit or copy the
            ' type.
            txtPortName.Text = selPort.displayName
            ' Thermal ports have no inlet or outlet, so the combo keeps its previous selection.
            If Not selPort.isThermal Then
                cboInletOutlet.SelectedIndex = CInt(selPort.inletOutlet)
            End If
            cboPortShape.SelectedIndex = CInt(selPort.shape)
            ' An empty colour name falls back to blue for flow ports and red for thermal ports;
            ' otherwise the stored name or ARGB text is converted to a colour.
            If selPort.colorName = "" Then
                If Not selPort.isThermal Then
                    picPortColor.BackColor = Color.Blue
                Else
                    picPortColor.BackColor = Color.Red
                End If
            Else
                picPortColor.BackColor = GlbUtility.Util.getColorFromNameOrARGB(selPort.colorName)
            End If
        Else
            pnlPortProperties.Enabled = False
        End If
    End Sub
    '******************************************************************************************************************
    '*  Selected index has changed for the ports booklet
    '******************************************************************************************************************
    Private Sub lboxPorts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lboxPorts.SelectedIndexChanged
        Try
            SetPortOnTab()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    '******************************************************************************************************************
    '*  Selected index has changed for the ports booklet
    '******************************************************************************************************************
    Private Sub cboInletOutlet_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboInletOutlet.SelectedIndexChanged
        Try
            Dim selPort As GlbConnections.Port = lboxPorts.SelectedItem

            If Not selPort Is Nothing Then
                ' The combo index equals the enum's integer value. A match means nothing changed,
                ' which also keeps the reload in SetPortOnTab from copying the type.
                If CInt(selPort.inletOutlet) = cboInletOutlet.SelectedIndex Then
                    Exit Sub
                End If
                Dim newInletOutlet As Integer = cboInletOutlet.SelectedIndex
                ' The change goes to the port returned by GetPortNewOrOld, which may belong to a
                ' new copy, and selPort is switched to it for the sub-component update.
                Dim tport As GlbConnections.Port = GetPortNewOrOld()
                tport.inletOutlet = CType(newInletOutlet, GlbConnections.Port.PortInletOutlet)
                selPort = tport
            End If

            TryUpdatePart()
            TryUpdateSubComponents(selPort)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    Private Sub picPortColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picPortColor.Click
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Colours are compared by the name from getColorName, so picking the same colour again
            ' leaves the type untouched and no copy is made.
            picPortColor.BackColor = ColorDialog1.Color
            'Port sets its own color... in addition, if it is the same color do not change anything

            Dim selPort As GlbConnections.Port = lboxPorts.SelectedItem

            If Not selPort Is Nothing Then
                Dim newCol As String = GlbUtility.Util.getColorName(picPortColor.BackColor)
                If selPort.colorName = newCol Then
                    Exit Sub
                End If

                ' The new colour name is written to the writable port, and selPort then points to
                ' that port for the updates below.
                Dim tport As GlbConnections.Port = GetPortNewOrOld()
                tport.colorName = newCol
                selPort = tport
            End If

            TryUpdatePart()
            TryUpdateSubComponents(selPort)
        End If
    End Sub
    '******************************************************************************************************************
    '*  Selected index has changed for the ports booklet
    '******************************************************************************************************************
    Private Sub cboPortShape_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPortShape.SelectedIndexChanged
        Try
            Dim selPort As GlbConnections.Port = lboxPorts.SelectedItem

            If Not selPort Is Nothing Then
                ' The combo index equals the shape enum's integer value, so a matching index means
                ' there is nothing to change.
                If CInt(selPort.shape) = cboPortShape.SelectedIndex Then
                    Exit Sub
                End If
                Dim newShape As Integer = cboPortShape.SelectedIndex
                ' The shape is written to the writable port, and selPort follows it so the model's
                ' port part receives the new shape.
                Dim tport As GlbConnections.Port = GetPortNewOrOld()
                tport.shape = CType(newShape, GlbConnections.Port.PortShape)
                selPort = tport
            End If

            TryUpdatePart()
            TryUpdateSubComponents(selPort)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    '******************************************************************************************************************
    '*  Port name has been changed
    '******************************************************************************************************************
    Private Sub txtPortName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPortName.TextChanged
        Try
            Dim selPort As GlbConnections.Port = lboxPorts.SelectedItem

            If Not selPort Is Nothing Then
                ' This runs on every keystroke; text equal to the stored name, including the text
                ' set by SetPortOnTab, changes nothing.
                If selPort.displayName = txtPortName.Text Then
                    Exit Sub
                End If
                Dim newName As String = txtPortName.Text
                Dim tport As GlbConnections.Port = GetPortNewOrOld()
                tport.displayName = newName
                selPort = tport
                ' The list is reloaded so the new name appears, and the tab is rebuilt. Setting
                ' txtPortName there finds the name already equal and returns.
                LoadPorts()
                SetPortOnTab()
            End If

            TryUpdatePart()
            TryUpdateSubComponents(selPort)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    '******************************************************************************************************************
    '*  Refresh the ports housed in the list boo klet
    '******************************************************************************************************************
    Private Sub btnRefreshPorts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshPorts.Click
        Try
            ' Rebinds the list to the current type and rebuilds the port tab for whatever port is
            ' now selected.
            LoadPorts()
            SetPortOnTab()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

#End Region

End Class

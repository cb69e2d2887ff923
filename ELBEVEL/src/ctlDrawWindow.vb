' Hosts the drawing canvas for either the whole model or one part's sub-model, and turns mouse,
' menu, key and drag-drop input on that canvas into edits of parts, connection points and flow
' nodes. A MouseDown hit-tests ports, thermal points, nodes and parts and records the start point
' on the ADSimDraw object returned by draw. MouseMove only updates the end point, and Timer1
' repaints the drag preview on each tick. MouseUp stops the timer and applies the move, then
' either finishes a rubber-band selection or looks for a target point and links the two points.
' All selection and drag state lives on that drawer, which is cached on GlbMain or on the window's
' part, so every instance with the same windowPart shares it. DrawComponent must run after
' construction because it sizes the canvas and publishes this control and its picture box through
' GlbMain.
Imports GlbParts
Imports GlbUtility

Public Class ctlDrawWindow
    ''' <summary>
    ''' Nothing means the canvas shows the full current model. Otherwise it shows this part's
    ''' sub-model, and windowParts, windowNodes, WindowModel and draw all switch to the part's own
    ''' lists, linked model and drawer.
    ''' </summary>
    Public windowPart As Part
    ''' <summary>
    ''' Dock container handed in by DrawComponent; it is only stored here.
    ''' </summary>
    Public dck As WeifenLuo.WinFormsUI.Docking.DockContent
    ''' <summary>
    ''' Set by the timer tick once a drag has actually moved something, and cleared on each
    ''' MouseDown and at the end of MouseUp. MouseUp uses it to choose a full redraw over redrawing
    ''' only the selection.
    ''' </summary>
    Private blnObjectMoved As Boolean = False
    ''' <summary>
    ''' Each resize flag is true only between the MouseDown and MouseUp on its handle panel. The
    ''' matching LastX/LastY holds the cursor offset inside that panel at MouseDown, and each
    ''' MouseMove measures its delta from it.
    ''' </summary>
    Public blnResizeRight As Boolean = False
    Public ResizeRightLastX As Integer
    Public blnResizeBottom As Boolean = False
    Public ResizeBottomLastY As Integer
    Public blnResizeCorner As Boolean = False
    Public ResizeCornerLastX As Integer
    Public ResizeCornerLastY As Integer

    ''' <summary>
    ''' Model whose canvas size this window uses: the current global model for a full-model window,
    ''' or the model the part's type links to for a sub-model window.
    ''' </summary>
    Public Function WindowModel() As GlbModel.Model
        If windowPart Is Nothing Then
            Return GlbMain.CMod
        Else
            Return windowPart.partTypeLink
        End If

    End Function
    ''' <summary>
    ''' Switches this window back to the full model. Once windowPart is cleared, reading draw
    ''' returns the full-model drawer and creates it if needed, so the last line makes sure
    ''' GlbMain.FullModelDraw is set rather than swapping in a different object.
    ''' </summary>
    Public Sub SetToFullModel()
        windowPart = Nothing
        GlbMain.ModifyingPart = Nothing
        GlbMain.FullModelDraw = draw
    End Sub
    ''' <summary>
    ''' Lazily creates the drawer on first use and caches it outside this control: on GlbMain for
    ''' the full model, or on the part for a sub-model. The drawer and all the selection state it
    ''' carries therefore outlive this control and are shared by every instance showing the same
    ''' model or part. The full-model drawer is built with Nothing as its part.
    ''' </summary>
    Public ReadOnly Property draw() As GlbDraw.ADSimDraw
        Get
            If windowPart Is Nothing Then
                If GlbMain.FullModelDraw Is Nothing Then
                    GlbMain.FullModelDraw = New GlbDraw.ADSimDraw(GlbMain.CMod, Nothing)
                End If
                Return GlbMain.FullModelDraw
            Else
                If windowPart.draw Is Nothing Then
                    windowPart.draw = New GlbDraw.ADSimDraw(WindowModel, windowPart)
                End If
                Return windowPart.draw
            End If
        End Get
    End Property


    ''' <summary>
    ''' Opens the window on prt_'s sub-model, or on the full model when prt_ is Nothing. The part is
    ''' also passed to Util.SetModifyingObject, which DrawComponent repeats later.
    ''' </summary>
    Public Sub New(ByVal mdl_ As GlbModel.Model, ByVal prt_ As Part)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        windowPart = prt_
        Util.SetModifyingObject(prt_)
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Parameterless constructor for the designer. windowPart stays Nothing, so this instance shows
    ''' the full model.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Parts that are hit-tested, selected and moved in this window. Every hit-test calls this
    ''' afresh, so a part added or removed between calls is seen on the next call.
    ''' </summary>
    Public Function windowParts() As List(Of Part)
        If windowPart Is Nothing Then
            Return GlbMain.CMod.getCurrWindowParts()
        Else
            Return windowPart.subParts
        End If
    End Function
    ''' <summary>
    ''' Flow nodes of this window, chosen the same way as windowParts: the current model's window
    ''' nodes for a full-model window, the part's subNodes otherwise.
    ''' </summary>
    Public Function windowNodes() As List(Of GlbConnections.FlowCnxNode)
        If windowPart Is Nothing Then
            Return GlbMain.CMod.getCurrWindowNodes()
        Else
            Return windowPart.subNodes
        End If


    End Function
   
    ''' <summary>
    ''' A double click first runs the same hit-test as a single click, so the object under the
    ''' cursor becomes the selection, and then opens the part's form. A hit on a connection point
    ''' alone opens nothing.
    ''' </summary>
    Private Sub picbox_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picbox.MouseDoubleClick
        Try
            Click_Object(e)
            draw.objClicked = False ' Otherwise flags for moving the object are still set :-)
            If draw.partSelected IsNot Nothing Then
                draw.partSelected.ShowForm()
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub
    ''' <summary>
    ''' Hit-tests the left-button position in a fixed priority. Unconnected flow ports come first
    ''' (only in port connection mode), then icon parts, then flow lines and resistances in list
    ''' order. The first hit becomes the selection, and GoTo jumps to found. Unlike getPart,
    ''' resistances are tested here whatever the thermal mode. Other buttons do nothing.
    ''' </summary>
    Private Sub Click_Object(ByVal e As MouseEventArgs)

        If e.Button = MouseButtons.Left Then
            ' Clearing first means a miss leaves nothing selected instead of keeping the previous
            ' selection.
            draw.Clear_Selected()
            draw.objClicked = True
            draw.endPt.X = e.X
            draw.endPt.Y = e.Y
            ' Half-size of the square hit box around a port. With a radius of 4, a port at (100,
            ' 50) is hit anywhere from (96, 46) to (104, 54).
            Dim portRadius As Integer = GlbApplication.appInfo.portRadius

            If draw.blnPortConnectionMode Then
                For Each prt As Part In windowParts()
                    'eventually maybe also flow node cnx pts should be here
                    For Each portL As GlbConnections.FlowCnxPt In prt.lstFlowCnxPts
                        ' Ports that are already linked are skipped, so a double click on a linked
                        ' port falls through to the part that owns it.
                        If Not Util.isCnxConnected(portL) Then
                            If draw.isPointInRect(e.X, e.Y, portL.XReal - portRadius, portL.YReal - portRadius, portL.XReal + portRadius, portL.YReal + portRadius, False) Then
                                draw.cnxSelected = portL
                                GoTo found
                            End If
                        End If
                    Next
                Next
            End If


            If draw.cnxSelected Is Nothing Then
                If windowParts().Count > 0 Then
                    Dim prt1, prt4 As Part
                    Dim ptlst As List(Of Point)
                    ' Part Icon
                    For Each prt1 In windowParts()
                        ' Icons are tested before lines, so an icon lying over a flow line wins.
                        If TypeOf prt1.graphicRep Is Part.GraphicalIcon Then
                            With CType(prt1.graphicRep, Part.GraphicalIcon)
                                If draw.isPointInRect(e.X, e.Y, .getRect, False, 0) Then

                                    draw.partSelected = prt1
                                    GoTo found
                                End If
                            End With
                        End If

                    Next
                    ' Flow Part and resistance part
                    For Each prt4 In windowParts()
                        If TypeOf prt4.graphicRep Is Part.GraphicalFlow Then
                            With CType(prt4.graphicRep, Part.GraphicalFlow)
                                ' getPoints gives the flow part's polyline. Each consecutive pair
                                ' is a segment tested with a 6-pixel tolerance, so a list of n
                                ' points has n-1 segments, and a list with a single point is never
                                ' hit.
                                ptlst = prt4.getPoints
                                If ptlst.Count > 1 Then
                                    For pI = 0 To ptlst.Count - 2
                                        If draw.isPointInLine(e.X, e.Y, ptlst(pI).X, ptlst(pI).Y, ptlst(pI + 1).X, ptlst(pI + 1).Y, 6) Then
                                            draw.partSelected = prt4
                                            GoTo found
                                        End If
                                    Next
                                End If
                            End With
                        ElseIf TypeOf prt4.graphicRep Is Part.GraphicalResist Then
                            With CType(prt4.graphicRep, Part.GraphicalResist)
                                ' A resistance whose midpoint the user has not dragged is one
                                ' straight segment between its ends. Once the midpoint is dragged,
                                ' the resistance is two segments through (xMid, yMid), and a hit
                                ' on either one selects it.
                                If Not .midPt.isUserMoved Then
                                    If draw.isPointInLine(e.X, e.Y, .x1Loc, .y1Loc, .x2Loc, .y2Loc, 6) Then
                                        draw.partSelected = prt4
                                        GoTo found
                                    End If
                                Else
                                    If draw.isPointInLine(e.X, e.Y, .x1Loc, .y1Loc, .xMid, .yMid, 6) OrElse draw.isPointInLine(e.X, e.Y, .xMid, .yMid, .x2Loc, .y2Loc, 6) Then
                                        draw.partSelected = prt4
                                        GoTo found
                                    End If

                                End If
                            End With
                        End If
                    Next
                End If

            End If

' Reached either by GoTo on a hit or by falling through after every test. Starting Timer1 makes
' each tick draw move previews until MouseUp stops it. The double-click handler clears objClicked
' afterwards, so those ticks and the next MouseUp move nothing.
found:
            ' A miss leaves objClicked False, so MouseMove and MouseUp treat the gesture as no
            ' drag.
            If draw.cnxSelected Is Nothing AndAlso draw.partSelected Is Nothing Then
                draw.objClicked = False
            Else
                Timer1.Start()
                If draw.cnxSelected IsNot Nothing Then
                    draw.draw_cpt_selected()
                Else
                    draw.draw_selected()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Starts every gesture on the canvas. Left and right presses record start and end point at the
    ''' cursor and then resolve what was pressed: a group drag, a connection point, a part, or empty
    ''' canvas, which starts a rubber-band selection. A middle press only resets the end point.
    ''' </summary>
    Private Sub picbox_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picbox.MouseDown
        Dim blnShift As Boolean
        Dim prt As Part
        Try
            ' Cleared at each press so that a click without drag is not treated as a move by
            ' MouseUp.
            Me.blnObjectMoved = False
            draw.connectedSelected = Nothing
            ' lastPartClicked is set again only by the group-drag branch below. That lets MouseUp
            ' tell a Shift click on a grouped part apart from other clicks.
            draw.lastPartClicked = Nothing
            ' Left and right presses both select; only the left one can go on to drag.
            If (e.Button = MouseButtons.Left) OrElse (e.Button = MouseButtons.Right) Then
                draw.startPt.X = e.X
                draw.startPt.Y = e.Y
                draw.endPt.X = e.X
                draw.endPt.Y = e.Y
                blnShift = False
                If Util.ShiftIsPressed Then
                    blnShift = True
                End If

                'Selection of multiple objects 
                If (draw.lstPartsSelected.Count > 1) Then
                    prt = getPart(e.X, e.Y)
                    ' getPart returns Nothing on empty canvas, and no list contains Nothing. Such
                    ' a press therefore falls through to the normal hit-tests and, without Shift,
                    ' clears the group.
                    If draw.lstPartsSelected.Contains(prt) Then
                        draw.objClicked = True
                        draw.lastPartClicked = prt
                        draw.setConnectedSelected(draw.lstPartsSelected)
                        Timer1.Start()
                        Return
                    End If
                End If

                ' Selection of cnx points
                If Not draw.None_Selected AndAlso Not blnShift Then draw.Clear_Selected()
                Dim portRadius As Integer = GlbApplication.appInfo.portRadius

                ' Connection points are picked only without Shift. With Shift held only flow nodes
                ' are tested, so a Shift press never starts a link from a port.
                If Not blnShift Then
                    For Each prt In windowParts()
                        For Each portL As GlbConnections.FlowCnxPt In prt.lstFlowCnxPts
                            'If user right clicks ... so as not to confuse drawing link with moving part
                            If (Not Util.isCnxConnected(portL)) OrElse (e.Button = MouseButtons.Right) OrElse (Not TypeOf prt.graphicRep Is Part.GraphicalIcon) Then
                                If draw.isPointInRect(e.X, e.Y, portL.XReal - portRadius, portL.YReal - portRadius, portL.XReal + portRadius, portL.YReal + portRadius, False) Then
                                    draw.cnxSelected = portL
                                    GoTo found
                                End If
                            End If
                        Next
                        ' Thermal points are pickable only in thermal mode. For each part they are
                        ' tested after its flow ports, in this order: part points, pipe points,
                        ' resistance points, then the resistance's own midpoint. Selecting the
                        ' midpoint lets it be moved like any other point.
                        If draw.blnThermalMode Then
                            For Each thermPartPt In prt.lstThermPartPts
                                If draw.isPointInRect(e.X, e.Y, thermPartPt.XReal - portRadius, thermPartPt.YReal - portRadius, thermPartPt.XReal + portRadius, thermPartPt.YReal + portRadius, False) Then
                                    draw.cnxSelected = thermPartPt
                                    GoTo found
                                End If
                            Next
                            For Each thermPipePt In prt.lstThermPipePts
                                If draw.isPointInRect(e.X, e.Y, thermPipePt.XReal - portRadius, thermPipePt.YReal - portRadius, thermPipePt.XReal + portRadius, thermPipePt.YReal + portRadius, False) Then
                                    draw.cnxSelected = thermPipePt
                                    GoTo found
                                End If
                            Next
                            For Each thermResPt In prt.lstThermResPts
                                ' Resistance end points are pickable only while unconnected;
                                ' thermal part points and pipe points are pickable whether
                                ' connected or not.
                                If Not thermResPt.IsConnected AndAlso draw.isPointInRect(e.X, e.Y, thermResPt.XReal - portRadius, thermResPt.YReal - portRadius, thermResPt.XReal + portRadius, thermResPt.YReal + portRadius, False) Then
                                    draw.cnxSelected = thermResPt
                                    GoTo found
                                End If
                            Next
                            If TypeOf prt.graphicRep Is Part.GraphicalResist Then
                                With CType(prt.graphicRep, Part.GraphicalResist)
                                    If draw.isPointInRect(e.X, e.Y, .midPt.rect, False, 0) Then
                                        draw.cnxSelected = .midPt
                                        GoTo found
                                    End If
                                End With
                            End If
                        End If
                    Next


                    ' Nodes are tested only after every part's points, so a port lying on top of a
                    ' node wins.
                    If draw.cnxSelected Is Nothing Then
                        For Each nd As GlbConnections.FlowCnxNode In windowNodes()
                            If draw.isPointInRect(e.X, e.Y, nd.XReal - portRadius, nd.YReal - portRadius, nd.XReal + portRadius, nd.YReal + portRadius, False) Then
                                draw.cnxSelected = nd
                                GoTo found
                            End If
                        Next
                    End If
                Else
                    'shift is pressed
                    For Each nd As GlbConnections.FlowCnxNode In windowNodes()
                        If draw.isPointInRect(e.X, e.Y, nd.XReal - portRadius, nd.YReal - portRadius, nd.XReal + portRadius, nd.YReal + portRadius, False) Then
                            draw.cnxSelected = nd
                            GoTo found
                        End If
                    Next

                End If


' All point searches end here, whether they hit or missed.
found:

                'Selection of parts
                If draw.cnxSelected Is Nothing Then
                    Dim partF As Part = getPart(e.X, e.Y)
                    If blnShift Then
                        If Not partF Is Nothing Then
                            If draw.lstPartsSelected.Contains(partF) Then
                                draw.lstPartsSelected.Remove(partF)
                            Else
                                draw.lstPartsSelected.Add(partF)
                            End If
                        End If
                    Else
                        draw.partSelected = partF
                    End If

                    If Not draw.partSelected Is Nothing Then
                        ' Collects what must follow the selected parts when they move;
                        ' MoveSelectedObjects applies it.
                        draw.setConnectedSelected(draw.lstPartsSelected)
                    End If
                End If

                ' A press on empty canvas starts a rubber-band selection, as does a Shift press on
                ' empty canvas while parts stay selected. startPt stays at the press point, and
                ' the timer draws the dashed rectangle until MouseUp.
                If draw.cnxSelected Is Nothing AndAlso (draw.partSelected Is Nothing OrElse (blnShift AndAlso getPart(e.X, e.Y) Is Nothing)) Then
                    draw.objClicked = False
                    draw.blnMultiSelect = True
                    draw.startPt.X = e.X
                    draw.startPt.Y = e.Y
                    Timer1.Start()
                Else
                    draw.objClicked = True
                    ' The drag preview runs only for the left button. A right press just has its
                    ' selection drawn before the menu is prepared.
                    If e.Button = MouseButtons.Left Then Timer1.Start()
                    If draw.cnxSelected IsNot Nothing Then
                        draw.draw_cpt_selected()
                    Else
                        draw.draw_selected()
                    End If


                End If
                ' A right press only selects and prepares the context menu. The timer and both
                ' drag flags are cleared so that nothing moves afterwards; MouseUp ignores
                ' non-left buttons in any case.
                If e.Button = MouseButtons.Right Then
                    SetContextMenuItems()
                    Timer1.Stop()
                    draw.blnMultiSelect = False
                    draw.objClicked = False ' Otherwise flags for moving the object are still set :-)
                    Return
                End If
            ElseIf e.Button = MouseButtons.Middle Then
                ' The middle button only moves endPt to the cursor; no selection or timer is
                ' involved.
                draw.endPt.X = e.X
                draw.endPt.Y = e.Y

            End If


        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub
    ''' <summary>
    ''' Shows or hides the context menu items to match the current selection, so it must run after
    ''' MouseDown has resolved the selection. A selected part takes precedence over a selected
    ''' point. With neither selected, every item listed here is hidden.
    ''' </summary>
    Public Sub SetContextMenuItems()
        If draw.partSelected Is Nothing Then
            Me.OpenTypeDefinitionToolStripMenuItem.Visible = False
            Me.PropertiesToolStripMenuItem.Visible = False
            Me.DetailedPropertiesToolStripMenuItem.Visible = False
            Me.OpenComplexModelToolStripMenuItem.Visible = False
            Me.Rotate90DegreesToolStripMenuItem.Visible = False
            Me.MirrorXToolStripMenuItem.Visible = False
            Me.MirrorYToolStripMenuItem.Visible = False
            Me.ResultToolStripMenuItem.Visible = False
            Me.AddSensorToolStripMenuItem.Visible = False
            Me.OpenElectroFloModelToolStripMenuItem.Visible = False
            ' With only a point selected, the point commands are shown and every part command
            ' stays hidden.
            If draw.cnxSelected Is Nothing Then
                Me.DeleteToolStripMenuItem.Visible = False
                Me.InsertCnxNodeToolStripMenuItem.Visible = False
                Me.SetLoopFluidToolStripMenuItem.Visible = False
                Me.SetPressureRefToolStripMenuItem.Visible = False
                Me.SetStatePropertiesToolStripMenuItem.Visible = False
                Me.ResetUserPositionToolStripMenuItem.Visible = False
                Me.LinkToExternalNodeToolStripMenuItem.Visible = False
            Else
                Me.DeleteToolStripMenuItem.Visible = True
                Me.LinkToExternalNodeToolStripMenuItem.Visible = True
                Me.InsertCnxNodeToolStripMenuItem.Visible = True
                Me.SetLoopFluidToolStripMenuItem.Visible = True
                Me.SetPressureRefToolStripMenuItem.Visible = True
                Me.SetStatePropertiesToolStripMenuItem.Visible = True
                ' Reset User Position applies only to thermal pipe points and resistance
                ' midpoints, the two point kinds that carry isUserMoved.
                If TypeOf draw.cnxSelected Is GlbConnections.ThermalPipePt OrElse TypeOf draw.cnxSelected Is GlbConnections.ThermalResMidPt Then
                    Me.ResetUserPositionToolStripMenuItem.Visible = True
                Else
                    Me.ResetUserPositionToolStripMenuItem.Visible = False
                End If


            End If
        Else
            Me.OpenTypeDefinitionToolStripMenuItem.Visible = True
            Me.PropertiesToolStripMenuItem.Visible = True
            Me.DeleteToolStripMenuItem.Visible = True
            Me.InsertCnxNodeToolStripMenuItem.Visible = False
            Me.LinkToExternalNodeToolStripMenuItem.Visible = False
            Me.SetLoopFluidToolStripMenuItem.Visible = False
            Me.SetPressureRefToolStripMenuItem.Visible = False
            Me.SetStatePropertiesToolStripMenuItem.Visible = False
            ' Hidden first and shown again below only when the part's type definition names a
            ' file. A part without one therefore never shows an item left over from an earlier
            ' selection.
            Me.OpenElectroFloModelToolStripMenuItem.Visible = False

            ' Complex parts get Open Complex Model in place of Detailed Properties; every other
            ' type gets the reverse.
            If draw.partSelected.pType = PartTypeEnum.Complex Then
                Me.OpenComplexModelToolStripMenuItem.Visible = True
                Me.DetailedPropertiesToolStripMenuItem.Visible = False
            Else
                Me.OpenComplexModelToolStripMenuItem.Visible = False
                Me.DetailedPropertiesToolStripMenuItem.Visible = True
            End If
            ' Add Sensor appears only for capacitance and flow-bar parts, the two types the sensor
            ' handler accepts.
            If draw.partSelected.pType = PartTypeEnum.Capacitance OrElse draw.partSelected.pType = PartTypeEnum.FlowBar Then
                Me.AddSensorToolStripMenuItem.Visible = True
            Else
                Me.AddSensorToolStripMenuItem.Visible = False
            End If
            Me.ResetUserPositionToolStripMenuItem.Visible = False
            Me.Rotate90DegreesToolStripMenuItem.Visible = True
            Me.MirrorXToolStripMenuItem.Visible = True
            Me.MirrorYToolStripMenuItem.Visible = True

            ' Result is offered only once the current model has results.
            If GlbMain.CMod.results IsNot Nothing Then
                Me.ResultToolStripMenuItem.Visible = True
            Else
                Me.ResultToolStripMenuItem.Visible = False
            End If
            ' Both the electrofloInfo object and a non-empty file name are required before the
            ' item is shown.
            If draw.partSelected.partTypeLink.GetDPT.electrofloInfo IsNot Nothing Then
                Dim eflwf As String = draw.partSelected.partTypeLink.GetDPT.electrofloInfo.electrofloFileName
                If eflwf <> "" Then
                    Me.OpenElectroFloModelToolStripMenuItem.Visible = True

                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only stores the cursor as endPt and leaves drawing to the timer tick. blnMoved is raised
    ''' only for an object drag, so the tick knows a new preview is due; rubber-band mode redraws on
    ''' every tick regardless.
    ''' </summary>
    Private Sub picbox_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picbox.MouseMove
        Try
            If draw.objClicked Then
                draw.endPt.X = e.X
                draw.endPt.Y = e.Y
                draw.blnMoved = True

            ElseIf draw.blnMultiSelect Then
                draw.endPt.X = e.X
                draw.endPt.Y = e.Y

            End If

        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub
    ''' <summary>
    ''' Finds the point that firstPt would connect to if it were dropped at ptLoc, or returns
    ''' Nothing. Which candidates qualify depends on the kind of firstPt and on the drawer's mode
    ''' flags. The first candidate found in list order is returned through the found label. Only
    ''' state is read; callers decide whether to draw or link the result.
    ''' </summary>
    Public Function TryToGetSecondPoint(ByVal firstPt As GlbConnections.Cnx, ByVal ptLoc As Point) As GlbConnections.Cnx
        Dim prt As GlbParts.Part

        ' Tolerance passed with each candidate's rect to isPointInRect. getSecondPoint passes 0 in
        ' the same place, so this search accepts slightly looser drops.
        Dim prtRadius As Integer = 2
        Dim conjPt As GlbConnections.Cnx
        Dim try_match_unconnected_port As Boolean = False
        If Not firstPt Is Nothing Then
            ' A port on an icon part may always look for a partner. A port on a part drawn another
            ' way looks only while unconnected. Outside move-pipes mode it uses the general search
            ' below. In move-pipes mode it uses the search here, which does not reject ports of
            ' its own part. A connected line port gets Nothing.
            If TypeOf firstPt Is GlbConnections.FlowCnxPt Then
                Dim p1 As GlbConnections.FlowCnxPt = CType(firstPt, GlbConnections.FlowCnxPt)
                If TypeOf p1.part.graphicRep Is Part.GraphicalIcon Then
                    try_match_unconnected_port = True
                Else
                    If draw.blnMovePipesMode = False AndAlso Not Util.isCnxConnected(p1) Then
                        try_match_unconnected_port = True
                    ElseIf Not Util.isCnxConnected(p1) Then
                        For Each prt In windowParts()
                            For Each fPt1 As GlbConnections.FlowCnxPt In prt.lstFlowCnxPts
                                If Not Object.ReferenceEquals(fPt1, firstPt) Then
                                    If Not Util.isCnxConnected(fPt1) Then
                                        If draw.isPointInRect(ptLoc.X, ptLoc.Y, fPt1.rect, False, prtRadius) Then
                                            conjPt = fPt1
                                            GoTo found
                                        End If
                                    End If
                                End If
                            Next

                        Next
                        For Each nd As GlbConnections.FlowCnxNode In windowNodes()
                            If Not Object.ReferenceEquals(nd, firstPt) Then
                                If draw.isPointInRect(ptLoc.X, ptLoc.Y, nd.rect, False, prtRadius) Then
                                    conjPt = nd
                                    GoTo found
                                End If
                            End If
                        Next

                    End If
                End If
            ElseIf TypeOf firstPt Is GlbConnections.ThermalCnxPartPt Then
                try_match_unconnected_port = True
            ElseIf TypeOf firstPt Is GlbConnections.ThermalPipePt AndAlso draw.blnMovePipesMode = False Then
                try_match_unconnected_port = True
            ElseIf TypeOf firstPt Is GlbConnections.ThermalCnxResPt Then
                If draw.blnThermalMode Then
                    For Each prt In windowParts()
                        For Each thermPartPt In prt.lstThermPartPts
                            If Not Object.ReferenceEquals(thermPartPt, firstPt) Then
                                If draw.isPointInRect(ptLoc.X, ptLoc.Y, thermPartPt.rect, False, prtRadius) Then

                                    conjPt = thermPartPt
                                    GoTo found

                                End If
                            End If
                        Next
                        For Each thermPipePt In prt.lstThermPipePts
                            If Not Object.ReferenceEquals(thermPipePt, firstPt) Then
                                If draw.isPointInRect(ptLoc.X, ptLoc.Y, thermPipePt.rect, False, prtRadius) Then

                                    conjPt = thermPipePt
                                    GoTo found
                                End If
                            End If
                        Next
                    Next
                End If
            ElseIf TypeOf firstPt Is GlbConnections.FlowCnxNode Then
                If draw.blnCnxNodeConnectionMode Then
                    try_match_unconnected_port = True
                End If
            End If
         End If
        'Try to match unconnected ports
        If try_match_unconnected_port Then


            For Each prt In windowParts()
                ' Util.isCnxFlow splits the search: flow points look only at flow ports, and other
                ' points look only at thermal points.
                If Util.isCnxFlow(firstPt) Then
                    For Each fPt2 As GlbConnections.FlowCnxPt In prt.lstFlowCnxPts
                        If Not Object.ReferenceEquals(fPt2, firstPt) Then
                            If Not Util.isCnxConnected(fPt2) Then
                                If draw.isPointInRect(ptLoc.X, ptLoc.Y, fPt2.rect, False, prtRadius) Then
                                    'If needed- check if both points are from the same device
                                    If (Not TypeOf firstPt Is GlbConnections.FlowCnxPt) OrElse CType(firstPt, GlbConnections.FlowCnxPt).partKey <> fPt2.partKey Then

                                        conjPt = fPt2
                                        GoTo found
                                    End If
                                End If
                            End If
                        End If
                    Next
                ElseIf draw.blnThermalMode Then
                    For Each thermPartPt In prt.lstThermPartPts
                        If Not Object.ReferenceEquals(thermPartPt, firstPt) Then
                            If draw.isPointInRect(ptLoc.X, ptLoc.Y, thermPartPt.rect, False, prtRadius) Then
                                'If needed - check if both points are from the same device

                                For Each pr In windowParts()
                                    If TypeOf pr.graphicRep Is Part.GraphicalResist Then
                                        If (((Not pr.lstThermResPts(0).isThermPipeNode) AndAlso Object.ReferenceEquals(firstPt, pr.lstThermResPts(0).thermCnxPartPt)) _
                                            OrElse (pr.lstThermResPts(0).isThermPipeNode AndAlso Object.ReferenceEquals(firstPt, pr.lstThermResPts(0).thermPipeNode))) _
                                            AndAlso (((Not pr.lstThermResPts(1).isThermPipeNode) AndAlso Object.ReferenceEquals(thermPartPt, pr.lstThermResPts(1).thermCnxPartPt)) _
                                            OrElse (pr.lstThermResPts(1).isThermPipeNode AndAlso Object.ReferenceEquals(thermPartPt, pr.lstThermResPts(1).thermPipeNode))) Then
                                            conjPt = Nothing
                                            GoTo found
                                        ElseIf (((Not pr.lstThermResPts(1).isThermPipeNode) AndAlso Object.ReferenceEquals(firstPt, pr.lstThermResPts(1).thermCnxPartPt)) _
                                            OrElse (pr.lstThermResPts(1).isThermPipeNode AndAlso Object.ReferenceEquals(firstPt, pr.lstThermResPts(1).thermPipeNode))) _
                                            AndAlso (((Not pr.lstThermResPts(0).isThermPipeNode) AndAlso Object.ReferenceEquals(thermPartPt, pr.lstThermResPts(0).thermCnxPartPt)) _
                                            OrElse (pr.lstThermResPts(0).isThermPipeNode AndAlso Object.ReferenceEquals(thermPartPt, pr.lstThermResPts(0).thermPipeNode))) Then
                                            conjPt = Nothing
                                            GoTo found
                                        End If
                                    End If
                                Next

                                ' No resistance joins the pair, so the candidate is accepted.
                                conjPt = thermPartPt
                                GoTo found
                            End If
                        End If
                    Next
                    For Each thermPipePt In prt.lstThermPipePts
                        If Not Object.ReferenceEquals(thermPipePt, firstPt) Then
                            If draw.isPointInRect(ptLoc.X, ptLoc.Y, thermPipePt.rect, False, prtRadius) Then
                                'If needed - check if both points are from the same device
                                For Each pr In windowParts()
                                    If TypeOf pr.graphicRep Is Part.GraphicalResist Then
                                        If (((Not pr.lstThermResPts(0).isThermPipeNode) AndAlso Object.ReferenceEquals(firstPt, pr.lstThermResPts(0).thermCnxPartPt)) _
                                            OrElse (pr.lstThermResPts(0).isThermPipeNode AndAlso Object.ReferenceEquals(firstPt, pr.lstThermResPts(0).thermPipeNode))) _
                                            AndAlso (((Not pr.lstThermResPts(1).isThermPipeNode) AndAlso Object.ReferenceEquals(thermPipePt, pr.lstThermResPts(1).thermCnxPartPt)) _
                                            OrElse (pr.lstThermResPts(1).isThermPipeNode AndAlso Object.ReferenceEquals(thermPipePt, pr.lstThermResPts(1).thermPipeNode))) Then
                                            conjPt = Nothing
                                            GoTo found
                                        ElseIf (((Not pr.lstThermResPts(1).isThermPipeNode) AndAlso Object.ReferenceEquals(firstPt, pr.lstThermResPts(1).thermCnxPartPt)) _
                                            OrElse (pr.lstThermResPts(1).isThermPipeNode AndAlso Object.ReferenceEquals(firstPt, pr.lstThermResPts(1).thermPipeNode))) _
                                            AndAlso (((Not pr.lstThermResPts(0).isThermPipeNode) AndAlso Object.ReferenceEquals(thermPipePt, pr.lstThermResPts(0).thermCnxPartPt)) _
                                            OrElse (pr.lstThermResPts(0).isThermPipeNode AndAlso Object.ReferenceEquals(thermPipePt, pr.lstThermResPts(0).thermPipeNode))) Then
                                            conjPt = Nothing
                                            GoTo found

                                        End If
                                    End If
                                Next

                                conjPt = thermPipePt
                                GoTo found
                            End If
                        End If
                    Next
                End If
                
            Next 'try to match unconnected ports

            ' Only flow points can end on a node, and nodes are checked after every part's ports.
            If Util.isCnxFlow(firstPt) Then
                For Each nd As GlbConnections.FlowCnxNode In windowNodes()
                    If Not Object.ReferenceEquals(nd, firstPt) Then
                        If draw.isPointInRect(ptLoc.X, ptLoc.Y, nd.rect, False, prtRadius) Then
                            conjPt = nd
                            GoTo found
                        End If
                    End If
                Next
            End If
        End If

        ' Reached when nothing matched, including when firstPt is Nothing.
        Return Nothing

' conjPt is Nothing here when a rejected resistance pair jumped to this label.
found:
        Return conjPt
    End Function
    ''' <summary>
    ''' Redraws the drag preview from the state left by MouseMove. For a part drag, it highlights
    ''' each port of the selected parts that would meet a partner at its offset position. For a
    ''' point drag, it shows the partner under the cursor or else a temporary line. For a rubber
    ''' band, it draws the dashed rectangle. Nothing is actually moved until MouseUp.
    ''' </summary>
    Private Sub DoStuffWhenObjectMoves()
        Dim prt As Part
        Dim pt As GlbConnections.Cnx
        Dim pt2 As GlbConnections.Cnx
        ' Consuming blnMoved means a tick with no mouse movement since the previous tick does
        ' nothing for an object drag.
        If draw.blnMoved Then
            Me.blnObjectMoved = True
            draw.blnMoved = False
            ' The partner found on the previous tick is dropped, so a stale match is not drawn.
            draw.cnxSelected2nd = Nothing
            If draw.cnxSelected Is Nothing Then ' if Object moved
                ' The selection is redrawn before any port highlights are added for this tick.
                draw.draw_selected()
                If draw.lstPartsSelected.Count > 0 Then
                    For Each prt In draw.lstPartsSelected
                        For Each portL As GlbConnections.FlowCnxPt In prt.lstFlowCnxPts
                            ' The parts have not moved yet, so each port is tested at its current
                            ' position plus the drag offset. A port at (200, 100) dragged from
                            ' (50, 50) to (80, 60) is tested at (230, 110).
                            pt = TryToGetSecondPoint(portL, New Point(portL.XReal + draw.endPt.X - draw.startPt.X, portL.YReal + draw.endPt.Y - draw.startPt.Y))
                            If Not pt Is Nothing Then
                                draw.draw_accepted_ports(portL, pt, True)
                            End If
                        Next
                    Next
                End If
            Else
                ' A dragged point is tested directly at the cursor position.
                pt2 = TryToGetSecondPoint(draw.cnxSelected, draw.endPt)
                If Not pt2 Is Nothing Then
                    draw.cnxSelected2nd = pt2
                    draw.draw_selected()
                    draw.draw_accepted_ports(draw.cnxSelected, draw.cnxSelected2nd, True)
                Else
                    ' With no partner under the cursor, the temp layer is cleared and the
                    ' temporary connection line is drawn in place of a highlight.
                    draw.ClearTempImage()
                    draw.draw_temp_cnx_line()
                    Util.RefreshPic()
                End If
            End If

        ElseIf draw.blnMultiSelect Then

            ' The rectangle is redrawn on each tick after clearing the temp layer, using startPt
            ' and endPt scaled to model units. At zoomScale 2, a drag from (40, 60) to (100, 20)
            ' gives a rectangle at (20, 10) sized 30 by 20.
            draw.ClearTempImage()
            Dim pen As New Pen(Color.Black)
            pen.DashStyle = Drawing2D.DashStyle.Dash
            Dim x1, x2, y1, y2 As Integer
            x1 = draw.startPt.X / draw.zoomScale
            y1 = draw.startPt.Y / draw.zoomScale
            x2 = draw.endPt.X / draw.zoomScale
            y2 = draw.endPt.Y / draw.zoomScale
            draw.DrawRectangle(draw.getImage(True), pen, New Rectangle(Math.Min(x1, x2), Math.Min(y1, y2), Math.Abs(x2 - x1), Math.Abs(y2 - y1)))
            ' The pen is created on each tick and disposed here, once the rectangle is drawn.
            pen.Dispose()
            Util.RefreshPic()

        End If
    End Sub
    ''' <summary>
    ''' Runs the preview while a drag is in progress. The timer is started by MouseDown or
    ''' Click_Object and stopped by MouseUp or by a right press. An error is reported and the timer
    ''' keeps running.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            DoStuffWhenObjectMoves()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Called by MouseUp after MoveSelectedObjects, when everything is at its final position, to
    ''' settle draw.cnxSelected2nd. For a dragged point it asks TryToGetSecondPoint at endPt. For
    ''' dragged parts it tests each of their ports where the port now lies, with no offset.
    ''' </summary>
    Public Sub getSecondPoint_new()
        Dim pt As GlbConnections.Cnx = draw.cnxSelected
        If Not pt Is Nothing Then
            Dim newPt As GlbConnections.Cnx = TryToGetSecondPoint(pt, draw.endPt)
            ' Set even when Nothing, so a drop onto empty canvas clears any partner left from the
            ' preview.
            draw.cnxSelected2nd = newPt
            If TypeOf pt Is GlbConnections.FlowCnxPt Then
                If Not newPt Is Nothing Then
                    Dim fp As GlbConnections.FlowCnxPt = CType(pt, GlbConnections.FlowCnxPt)
                    ' In move-pipes mode, dropping a pipe end on a partner snaps that end of the
                    ' line onto the partner. The first port in lstFlowCnxPts moves the x1/y1 end
                    ' and any other port moves the x2/y2 end; the ports' real positions are then
                    ' recomputed and the locations snapped.
                    If draw.blnMovePipesMode AndAlso TypeOf fp.part.graphicRep Is Part.GraphicalFlow Then
                        With CType(fp.part.graphicRep, Part.GraphicalFlow)
                            If fp.portKey = fp.part.lstFlowCnxPts(0).portKey Then
                                .x1Loc = newPt.XReal
                                .y1Loc = newPt.YReal
                                fp.part.setCnxPtReals()
                            Else
                                .x2Loc = newPt.XReal
                                .y2Loc = newPt.YReal
                                fp.part.setCnxPtReals()
                            End If
                            .SnapLocs()
                        End With
                    End If
                End If
            End If
        ElseIf draw.lstPartsSelected.Count > 0 Then
            For Each prt As Part In draw.lstPartsSelected
                For Each portL As GlbConnections.FlowCnxPt In prt.lstFlowCnxPts
                    Dim newPt As GlbConnections.Cnx = TryToGetSecondPoint(portL, New Point(portL.XReal, portL.YReal))

                    If Not newPt Is Nothing Then
                        draw.draw_accepted_ports(portL, newPt, False)
                        draw.cnxSelected = portL
                        draw.cnxSelected2nd = newPt
                    End If
                Next
            Next
        End If

    End Sub
    ''' <summary>
    ''' Sets draw.cnxSelected2nd to the point that draw.cnxSelected would join at draw.endPt. It
    ''' tests with zero tolerance and exits at the first hit.
    ''' </summary>
    Public Sub getSecondPoint()
        Dim prt As Part

        If Not draw.cnxSelected Is Nothing Then
            Dim tryMatch As Boolean = False
            If TypeOf draw.cnxSelected Is GlbConnections.FlowCnxPt Then
                Dim f As GlbConnections.FlowCnxPt = CType(draw.cnxSelected, GlbConnections.FlowCnxPt)
                If TypeOf f.part.graphicRep Is Part.GraphicalIcon Then
                    tryMatch = True
                Else
                    ' An unconnected line port outside move-pipes mode uses the general search. In
                    ' move-pipes mode, an unconnected line port is matched here to another
                    ' unconnected flow port, to a thermal part point (in thermal mode) or to a
                    ' node. Only a flow port match snaps the dragged end of the line.
                    If draw.blnMovePipesMode = False AndAlso Not Util.isCnxConnected(f) Then
                        tryMatch = True
                    ElseIf Not Util.isCnxConnected(f) Then
                        draw.cnxSelected2nd = Nothing
                        For Each prt In windowParts()
                            For Each p1 As GlbConnections.FlowCnxPt In prt.lstFlowCnxPts
                                If Not Object.ReferenceEquals(p1, draw.cnxSelected) Then
                                    If Not Util.isCnxConnected(p1) Then
                                        If draw.isPointInRect(draw.endPt.X, draw.endPt.Y, p1.rect, False, 0) Then
                                            draw.cnxSelected2nd = p1
                                            '***Snap The line
                                            If TypeOf f.part.graphicRep Is Part.GraphicalFlow Then
                                                With CType(f.part.graphicRep, Part.GraphicalFlow)
                                                    ' The first port of the part owns the x1/y1 end of
                                                    ' the line; any other port owns the x2/y2 end.
                                                    If f.portKey = f.part.lstFlowCnxPts(0).portKey Then
                                                        .x1Loc = p1.XReal
                                                        .y1Loc = p1.YReal
                                                        f.part.setCnxPtReals()
                                                    Else
                                                        .x2Loc = p1.XReal
                                                        .y2Loc = p1.YReal
                                                        f.part.setCnxPtReals()
                                                    End If
                                                    .SnapLocs()
                                                End With
                                            End If
                                            Exit Sub
                                        End If
                                    End If
                                End If
                            Next
                            If draw.blnThermalMode Then
                                For Each thermPartPt In prt.lstThermPartPts
                                    If Not Object.ReferenceEquals(thermPartPt, draw.cnxSelected) Then
                                        If draw.isPointInRect(draw.endPt.X, draw.endPt.Y, thermPartPt.rect, False, 0) Then
                                            draw.cnxSelected2nd = thermPartPt
                                            Exit Sub
                                        End If
                                    End If
                                Next
                            End If
                        Next

                        For Each nd As GlbConnections.FlowCnxNode In windowNodes()
                            If Not Object.ReferenceEquals(nd, draw.cnxSelected) Then
                                If draw.isPointInRect(draw.endPt.X, draw.endPt.Y, nd.rect, False, 0) Then
                                    draw.cnxSelected2nd = nd
                                    Exit Sub
                                End If
                            End If
                        Next
                    End If
                End If
            ElseIf TypeOf draw.cnxSelected Is GlbConnections.ThermalCnxPartPt Then
                tryMatch = True
            ElseIf TypeOf draw.cnxSelected Is GlbConnections.ThermalPipePt AndAlso draw.blnMovePipesMode = False Then
                tryMatch = True
            End If


            ' General search. It clears the partner, then tests unconnected flow ports for a flow
            ' point, or thermal part and pipe points in thermal mode, then flow nodes. Unlike
            ' TryToGetSecondPoint, it does not reject ports of the same part or pairs already
            ' joined by a resistance.
            If tryMatch = True Then
                draw.cnxSelected2nd = Nothing

                For Each prt In windowParts()
                    If Util.isCnxFlow(draw.cnxSelected) Then
                        For Each p1 As GlbConnections.FlowCnxPt In prt.lstFlowCnxPts
                            If Not Object.ReferenceEquals(p1, draw.cnxSelected) AndAlso Not Util.isCnxConnected(p1) _
                                    AndAlso draw.isPointInRect(draw.endPt.X, draw.endPt.Y, p1.rect, False, 0) Then
                                draw.cnxSelected2nd = p1
                                Exit Sub
                            End If
                        Next
                    ElseIf draw.blnThermalMode Then
                        For Each thermPartPt In prt.lstThermPartPts
                            If Not Object.ReferenceEquals(thermPartPt, draw.cnxSelected) Then
                                If draw.isPointInRect(draw.endPt.X, draw.endPt.Y, thermPartPt.rect, False, 0) Then
                                    draw.cnxSelected2nd = thermPartPt
                                    Exit Sub
                                End If
                            End If
                        Next
                        For Each thermPipePt In prt.lstThermPipePts
                            If Not Object.ReferenceEquals(thermPipePt, draw.cnxSelected) Then
                                If draw.isPointInRect(draw.endPt.X, draw.endPt.Y, thermPipePt.rect, False, 0) Then
                                    draw.cnxSelected2nd = thermPipePt
                                    Exit Sub
                                End If
                            End If
                        Next
                    End If
                    
                Next

                If Util.isCnxFlow(draw.cnxSelected) Then
                    For Each nd As GlbConnections.FlowCnxNode In windowNodes()
                        If Not Object.ReferenceEquals(nd, draw.cnxSelected) Then
                            If draw.isPointInRect(draw.endPt.X, draw.endPt.Y, nd.rect, False, 0) Then
                                draw.cnxSelected2nd = nd
                                Exit Sub
                            End If
                        End If
                    Next
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Applies the drag recorded between startPt and endPt and reports whether anything counts as
    ''' moved. The offset is divided by zoomScale and rounded to Integer: a 45-pixel drag at
    ''' zoomScale 1.5 gives 30. A 1-pixel drag at zoomScale 2 gives 0.5, which rounds to 0, so the
    ''' method returns False.
    ''' </summary>
    Public Function MoveSelectedObjects() As Boolean
        Dim blnObjMoved As Boolean = False
        If draw.objClicked Then
            If Not draw.partSelected Is Nothing Then 'Object move (Part selected)
                Dim blnCtrl As Boolean = Util.ControlisPressed
                Dim diffX As Integer = (draw.endPt.X - draw.startPt.X) / draw.zoomScale
                Dim diffY As Integer = (draw.endPt.Y - draw.startPt.Y) / draw.zoomScale
                If Math.Abs(diffX) < 1 AndAlso Math.Abs(diffY) < 1 Then Return False
                blnObjMoved = True
                ' With Ctrl held at release, parts are copied instead of moved. Each selected part
                ' is copied through Copy when its type is a model, or through the Part copy
                ' constructor otherwise. The copy is added and moved by the offset, leaving the
                ' originals in place.
                If blnCtrl Then '======= create copies of selected object
                    Dim prt As GlbParts.Part
                    For Each selPart As Part In draw.lstPartsSelected
                        If selPart.partTypeLink.IsModel Then
                            prt = selPart.Copy(-1)
                        Else
                            prt = New Part(selPart, -1)
                        End If
                        Util.AddPart(prt)
                        prt.Move(diffX, diffY)
                    Next
                Else ' move part
                    ' Plain move: every selected part shifts by the same offset, and then the
                    ' attached objects gathered at MouseDown follow.
                    For Each selPart As Part In draw.lstPartsSelected
                        selPart.Move(diffX, diffY)
                    Next
                    If Not draw.connectedSelected Is Nothing Then
                        For Each objT As Object In draw.connectedSelected
                            ' A node shifts by the offset, and each coordinate is then passed to
                            ' Util.snapVal.
                            If TypeOf objT Is GlbConnections.FlowCnxNode Then
                                Dim csk As GlbConnections.FlowCnxNode = CType(objT, GlbConnections.FlowCnxNode)
                                csk.x += diffX
                                csk.y += diffY
                                Util.snapVal(csk.x)
                                Util.snapVal(csk.y)
                            ElseIf TypeOf objT Is GlbConnections.FlowCnxPt Then
                                Dim csk As GlbConnections.FlowCnxPt = CType(objT, GlbConnections.FlowCnxPt)
                                If Not draw.lstPartsSelected.Contains(csk.part) Then 'otherwise already moved                        
                                    ' For a port of a part that is not itself selected, only the
                                    ' end of that part's line that the port belongs to shifts, so
                                    ' the line stays attached while its other end stays put. Such
                                    ' a part must be drawn as a GraphicalLine for this cast to
                                    ' succeed.
                                    With CType(csk.part.graphicRep, Part.GraphicalLine)
                                        If Object.ReferenceEquals(csk.part.lstFlowCnxPts(0), csk) Then
                                            .x1Loc += diffX
                                            .y1Loc += diffY
                                        Else
                                            .x2Loc += diffX
                                            .y2Loc += diffY
                                        End If
                                        .SnapLocs()
                                    End With
                                    csk.part.setCnxPtReals()
                                End If
                            End If
                        Next
                    End If
                End If

            ElseIf Not draw.cnxSelected Is Nothing Then

                ' A dragged point shifts by the same rounded model offset, and below-threshold
                ' drags are ignored in the same way as for parts.
                Dim diffX As Integer = (draw.endPt.X - draw.startPt.X) / draw.zoomScale
                Dim diffY As Integer = (draw.endPt.Y - draw.startPt.Y) / draw.zoomScale
                If Math.Abs(diffX) < 1 AndAlso Math.Abs(diffY) < 1 Then Return False
                blnObjMoved = True
                draw.cnxSelected.Move(diffX, diffY)
                draw.blnMoved = True 'temporary
            End If
        ElseIf draw.blnMultiSelect Then
            ' A rubber band always reports True, so MouseUp goes on to finish the selection.
            blnObjMoved = True
        End If
        Return blnObjMoved
    End Function
    ''' <summary>
    ''' Ends a left-button gesture. It stops the preview timer, applies the move, and then takes one
    ''' of three exits. A click without movement just redraws. A rubber band finishes the area
    ''' selection. Any other drag looks for a partner point, calls Util.DoCmd and, in port
    ''' connection mode, links the two points before redrawing.
    ''' </summary>
    Private Sub picbox_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picbox.MouseUp
        Dim blnObjMoved As Boolean
        Try
            ' Every other button is ignored here. A right press has already cleared the drag flags
            ' in MouseDown.
            If e.Button <> MouseButtons.Left Then Exit Sub
            Timer1.Stop()
            blnObjMoved = False
            blnObjMoved = MoveSelectedObjects()

            draw.objClicked = False
            If draw.partSelected IsNot Nothing Then
                ' If a calculation form is open, it is pointed at the selected part's key.
                If Not GlbForms.currentCalc Is Nothing Then
                    GlbForms.currentCalc.cboPartKey.Text = draw.partSelected.Key
                End If
            End If
            ' Click without drag. A Shift click on a part that was already in a multi-selection
            ' removes that part here. lastPartClicked is set only by the group branch of
            ' MouseDown, so ordinary clicks skip this step.
            If blnObjMoved = False Then
                If Not draw.lastPartClicked Is Nothing Then
                    If Util.ShiftIsPressed Then
                        Dim prt As Part = draw.lastPartClicked
                        If draw.lstPartsSelected.Contains(prt) Then
                            draw.lstPartsSelected.Remove(prt)
                        End If
                    End If
                End If
                draw.draw_objects()

                Exit Sub
            End If

            ' Rubber band: finds parts lying wholly inside the scaled rectangle and nodes whose
            ' position lies in it. With Shift, each one is toggled in the selection; otherwise
            ' they replace the selected parts and nodes.
            If draw.blnMultiSelect Then
                draw.blnMultiSelect = False
                Dim x1, x2, y1, y2 As Integer
                x1 = draw.startPt.X / draw.zoomScale
                y1 = draw.startPt.Y / draw.zoomScale
                x2 = draw.endPt.X / draw.zoomScale
                y2 = draw.endPt.Y / draw.zoomScale
                ' The same model-unit scaling as the dashed rectangle drawn during the drag is
                ' used, so the picked area matches what was shown.
                Dim prts As List(Of Part) = getParts(New Point(x1, y1), New Point(x2, y2))
                Dim nodes As List(Of GlbConnections.FlowCnxNode) = getCnxNodes(New Point(x1, y1), New Point(x2, y2))
                If Util.ShiftIsPressed Then
                    For Each prt In prts
                        If draw.lstPartsSelected.Contains(prt) Then
                            draw.lstPartsSelected.Remove(prt)
                        Else
                            draw.lstPartsSelected.Add(prt)
                        End If
                    Next
                    For Each nd In nodes
                        If draw.lstCnxNodesSelected.Contains(nd) Then
                            draw.lstCnxNodesSelected.Remove(nd)
                        Else
                            draw.lstCnxNodesSelected.Add(nd)
                        End If
                    Next

                Else
                    ' The old lists are emptied before being replaced with the newly built ones.
                    draw.lstPartsSelected.Clear()
                    draw.lstPartsSelected = prts
                    draw.lstCnxNodesSelected.Clear()
                    draw.lstCnxNodesSelected = nodes
                End If
                draw.draw_selected()
                Exit Sub
            End If
            ' Must run after MoveSelectedObjects, because it tests ports at their moved positions
            ' and may snap pipe ends.
            getSecondPoint_new()
            'Finished Moving. Check if there is a target point
            If e.Button = MouseButtons.Middle Then
                draw.draw_objects()
                Exit Sub
            End If
            If draw.partSelected IsNot Nothing Then
                ' Util.DoCmd is called after the move and any snapping but before any link is
                ' made. The label names the selected part's key when a part is selected.
                Util.DoCmd("Graphical change - " & draw.partSelected.Key, True)
            Else
                Util.DoCmd("Graphical change", True)
            End If
            ' Linking happens only in port connection mode, and only when both ends were resolved.
            If draw.blnPortConnectionMode AndAlso Not draw.cnxSelected Is Nothing AndAlso Not draw.cnxSelected2nd Is Nothing Then
                If Util.isCnxFlow(draw.cnxSelected) Then
                    Dim firstIsPort As Boolean = TypeOf draw.cnxSelected Is GlbConnections.FlowCnxPt
                    Dim secondIsPort As Boolean = TypeOf draw.cnxSelected2nd Is GlbConnections.FlowCnxPt


                    ' For flow points, Util.isCnxConnected decides which side is treated as a
                    ' node. If the first point is connected, a port on either side is attached to
                    ' the other side, cast as a node. The port is added to the node's port list
                    ' and its back references are set. Two nodes are added to each other's node
                    ' lists. A cast that meets another type throws, and the Catch reports it.
                    If Util.isCnxConnected(draw.cnxSelected) Then
                        If secondIsPort Then
                            Dim nd As GlbConnections.FlowCnxNode = CType(draw.cnxSelected, GlbConnections.FlowCnxNode)
                            Dim prt As GlbConnections.FlowCnxPt = CType(draw.cnxSelected2nd, GlbConnections.FlowCnxPt)
                            nd.flowCnxPts.Add(prt)
                            prt.isToCnxFlowNode = True
                            prt.cnxFlowNode = nd
                            ' isAdjacent is only ever raised here, when the port's real position
                            ' lies inside the node's rect; a port outside keeps its earlier value.
                            If draw.isPointInRect(prt.XReal, prt.YReal, nd.rect, True, 0) Then
                                prt.isAdjacent = True
                            End If
                        ElseIf firstIsPort Then
                            Dim nd As GlbConnections.FlowCnxNode = CType(draw.cnxSelected2nd, GlbConnections.FlowCnxNode)
                            Dim prt As GlbConnections.FlowCnxPt = CType(draw.cnxSelected, GlbConnections.FlowCnxPt)
                            nd.flowCnxPts.Add(prt)
                            prt.cnxFlowNode = nd
                            prt.isToCnxFlowNode = True
                            If draw.isPointInRect(prt.XReal, prt.YReal, nd.rect, True, 0) Then
                                prt.isAdjacent = True
                            End If


                        ElseIf TypeOf draw.cnxSelected Is GlbConnections.FlowCnxNode Then
                            Dim nd1 As GlbConnections.FlowCnxNode = CType(draw.cnxSelected, GlbConnections.FlowCnxNode)
                            Dim nd2 As GlbConnections.FlowCnxNode = CType(draw.cnxSelected2nd, GlbConnections.FlowCnxNode)
                            nd1.flowCnxNodes.Add(nd2)
                            nd2.flowCnxNodes.Add(nd1)
                        End If
                    ElseIf Util.isCnxConnected(draw.cnxSelected2nd) Then
                        If secondIsPort Then
                            Dim nd As GlbConnections.FlowCnxNode = CType(draw.cnxSelected, GlbConnections.FlowCnxNode)
                            Dim prt As GlbConnections.FlowCnxPt = CType(draw.cnxSelected2nd, GlbConnections.FlowCnxPt)
                            nd.flowCnxPts.Add(prt)
                            prt.isToCnxFlowNode = True
                            prt.cnxFlowNode = nd
                            If draw.isPointInRect(prt.XReal, prt.YReal, nd.rect, True, 0) Then
                                prt.isAdjacent = True
                            End If
                        ElseIf firstIsPort Then
                            Dim nd As GlbConnections.FlowCnxNode = CType(draw.cnxSelected2nd, GlbConnections.FlowCnxNode)
                            Dim prt As GlbConnections.FlowCnxPt = CType(draw.cnxSelected, GlbConnections.FlowCnxPt)
                            nd.flowCnxPts.Add(prt)
                            prt.isToCnxFlowNode = True
                            prt.cnxFlowNode = nd
                            If draw.isPointInRect(prt.XReal, prt.YReal, nd.rect, True, 0) Then
                                prt.isAdjacent = True
                            End If

                        Else  ' Connection of two nodes
                            Dim nd1 As GlbConnections.FlowCnxNode = CType(draw.cnxSelected, GlbConnections.FlowCnxNode)
                            Dim nd2 As GlbConnections.FlowCnxNode = CType(draw.cnxSelected2nd, GlbConnections.FlowCnxNode)
                            nd1.flowCnxNodes.Add(nd2)
                            nd2.flowCnxNodes.Add(nd1)
                        End If
                    Else ' Neither is a node
                        ' With neither side connected, only a port as the first point creates a
                        ' link, through Util.CreateConnection; a node as the first point links
                        ' nothing.
                        If TypeOf draw.cnxSelected Is GlbConnections.FlowCnxPt Then
                            Util.CreateConnection(draw.cnxSelected, draw.cnxSelected2nd, False, False)
                        End If
                        

                    End If

                Else
                    ' Points that are not flow points, the thermal ones, are always linked through
                    ' Util.CreateConnection.
                    Util.CreateConnection(draw.cnxSelected, draw.cnxSelected2nd, False, False)
                End If
            End If
            ' After a real move the whole canvas is redrawn, otherwise only the selection.
            ' blnObjectMoved is then reset for the next gesture.
            If Not draw.None_Selected Then
                If blnObjectMoved Then
                    draw.draw_objects()
                Else
                    draw.draw_selected()
                End If
            Else
                draw.draw_selected()
            End If
            blnObjectMoved = False

        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub
    ''' <summary>
    ''' Returns the first part under (x, y). It searches icons, then flow lines with a 6-pixel
    ''' tolerance per segment, then resistances, but the resistances only in thermal mode. It
    ''' returns Nothing when the window has no parts or nothing is hit. Coordinates go to the drawer
    ''' exactly as received.
    ''' </summary>
    Public Function getPart(ByVal x As Integer, ByVal y As Integer) As Part

        If windowParts().Count > 0 Then
            Dim prt1, prt4 As Part
            Dim ptlst As List(Of Point)
            ' Part Icon
            For Each prt1 In windowParts()
                If TypeOf prt1.graphicRep Is Part.GraphicalIcon Then
                    With CType(prt1.graphicRep, Part.GraphicalIcon)
                        If draw.isPointInRect(x, y, .getRect, False, 0) Then
                            Return prt1
                        End If
                    End With
                End If
            Next
            ' Flow Part
            For Each prt1 In windowParts()
                If TypeOf prt1.graphicRep Is Part.GraphicalFlow Then
                    With CType(prt1.graphicRep, Part.GraphicalFlow)
                        ptlst = prt1.getPoints
                        If ptlst.Count > 1 Then
                            For pI = 0 To ptlst.Count - 2
                                If draw.isPointInLine(x, y, ptlst(pI).X, ptlst(pI).Y, ptlst(pI + 1).X, ptlst(pI + 1).Y, 6) Then
                                    Return prt1
                                End If
                            Next
                        End If
                    End With
                End If

            Next

            'resistance part
            If draw.blnThermalMode Then
                For Each prt4 In windowParts()
                    If TypeOf prt4.graphicRep Is Part.GraphicalResist Then
                        With CType(prt4.graphicRep, Part.GraphicalResist)
                            If Not .midPt.isUserMoved Then
                                If draw.isPointInLine(x, y, .x1Loc, .y1Loc, .x2Loc, .y2Loc, 6) Then
                                    Return prt4
                                End If
                            Else
                                If draw.isPointInLine(x, y, .x1Loc, .y1Loc, .xMid, .yMid, 6) OrElse draw.isPointInLine(x, y, .xMid, .yMid, .x2Loc, .y2Loc, 6) Then
                                    Return prt4
                                End If
                            End If
                        End With
                    End If
                Next
            End If
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Normalises two corners given in any order. For example, (50, 80) and (10, 20) give a
    ''' rectangle at (10, 20) of 40 by 60.
    ''' </summary>
    Public Function getParts(ByVal pt1 As Point, ByVal pt2 As Point) As List(Of Part)
        Return getParts(New Rectangle(Math.Min(pt1.X, pt2.X), Math.Min(pt1.Y, pt2.Y), Math.Abs(pt2.X - pt1.X), Math.Abs(pt2.Y - pt1.Y)))
    End Function
    ''' <summary>
    ''' A part counts only when it lies wholly inside rect. An icon at (20, 20) sized 50 by 50 needs
    ''' both (20, 20) and (70, 70) inside, and a flow line needs both of its ends inside.
    ''' Resistances count only in thermal mode.
    ''' </summary>
    Public Function getParts(ByVal rect As Rectangle) As List(Of Part)
        Dim lst As New List(Of Part)
        Dim partsC As List(Of Part) = windowParts()

        If partsC.Count > 0 Then
            For Each prt1 As Part In partsC
                If TypeOf prt1.graphicRep Is Part.GraphicalIcon Then
                    With CType(prt1.graphicRep, Part.GraphicalIcon)
                        If draw.isPointInRect(.xLoc, .yLoc, rect, True, 0) _
                                            AndAlso draw.isPointInRect(.xLoc + .width, .yLoc + .height, rect, True, 0) Then
                            lst.Add(prt1)
                        End If
                    End With
                ElseIf TypeOf prt1.graphicRep Is Part.GraphicalFlow Then
                    With CType(prt1.graphicRep, Part.GraphicalFlow)
                        If draw.isPointInRect(.x1Loc, .y1Loc, rect, True, 0) _
                                            AndAlso draw.isPointInRect(.x2Loc, .y2Loc, rect, True, 0) Then
                            lst.Add(prt1)
                        End If
                    End With
                End If
            Next
            If draw.blnThermalMode Then
                For Each prt1 As Part In partsC
                    If TypeOf prt1.graphicRep Is Part.GraphicalResist Then
                        With CType(prt1.graphicRep, Part.GraphicalResist)
                            'don't test for midpt- since coordinates not updated
                            If draw.isPointInRect(.x1Loc, .y1Loc, rect, True, 0) _
                                                AndAlso draw.isPointInRect(.x2Loc, .y2Loc, rect, True, 0) Then
                                lst.Add(prt1)
                            End If
                        End With
                    End If
                Next

            End If
        End If
        Return lst
    End Function
    Public Function getCnxNodes(ByVal pt1 As Point, ByVal pt2 As Point) As List(Of GlbConnections.FlowCnxNode)
        Return getCnxNodes(New Rectangle(Math.Min(pt1.X, pt2.X), Math.Min(pt1.Y, pt2.Y), Math.Abs(pt2.X - pt1.X), Math.Abs(pt2.Y - pt1.Y)))
    End Function
    ''' <summary>
    ''' Returns the window's nodes whose real position lies inside rect; an empty window gives an
    ''' empty list.
    ''' </summary>
    Public Function getCnxNodes(ByVal rect As Rectangle) As List(Of GlbConnections.FlowCnxNode)
        Dim lst As New List(Of GlbConnections.FlowCnxNode)
        Dim nodesC As List(Of GlbConnections.FlowCnxNode) = windowNodes()

        If nodesC.Count > 0 Then
            For Each nd As GlbConnections.FlowCnxNode In nodesC
                If draw.isPointInRect(nd.XReal, nd.YReal, rect, True, 0) Then
                    lst.Add(nd)
                End If
            Next
        End If
        Return lst
    End Function
    ''' <summary>
    ''' Deletion is handed to the drawer, which acts on its own current selection.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        Try
            draw.DeleteSelected()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub
    ''' <summary>
    ''' Inserts a node on the selected point and redraws at once, so the node appears without a
    ''' further click.
    ''' </summary>
    Private Sub InsertCnxNodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertCnxNodeToolStripMenuItem.Click

        Try
            Util.InsertCnxNode(draw.cnxSelected)
            draw.draw_objects()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Opens the selected part's own form; with no part selected, nothing happens.
    ''' </summary>
    Private Sub PropertiesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PropertiesToolStripMenuItem.Click
        Try
            If Not draw.partSelected Is Nothing Then
                draw.partSelected.ShowForm()
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub
    ''' <summary>
    ''' Docks a properties control for the selected part, titled with the part's type key.
    ''' </summary>
    Private Sub DetailedPropertiesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetailedPropertiesToolStripMenuItem.Click
        Try
            If Not draw.partSelected Is Nothing Then

                Dim prptForm As New ctlPartProps(draw.partSelected)
                GlbDocks.DockManager.ShowDockedCtl(prptForm, draw.partSelected.prtTypeKey & " Properties", GlbDocks.DockContentType.SolverProperties, Nothing)
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub
    ''' <summary>
    ''' Must be called once after construction to show the window. It sizes the picture box from the
    ''' canvas size stored on this window's model and lays out the resize handles without drawing.
    ''' It then makes this control and its picture box the current drawing window on GlbMain, and
    ''' only then draws everything.
    ''' </summary>
    Public Sub DrawComponent(ByVal dck As WeifenLuo.WinFormsUI.Docking.DockContent)

        Me.dck = dck
      
        'Initially make the canvas the same size as the model canvas
        picbox.Height = Me.WindowModel.modelVariables.CanvasHeight
        picbox.Width = Me.WindowModel.modelVariables.CanvasWidth
        ' False, False: nothing is drawn yet, and because this is not a zoom the canvas size is
        ' written back to GlbMain.ModifyingModel.
        PositionResizePanels(False, False)
        GlbMain.DrawWindowPicBox = picbox
        GlbMain.DrawWindow_ = Me
        Util.SetModifyingObject(windowPart)
        draw.draw_objects()
    End Sub
    ''' <summary>
    ''' Opens the selected part's complex sub-model; the menu offers this item only for complex
    ''' parts.
    ''' </summary>
    Private Sub OpenComplexModelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenComplexModelToolStripMenuItem.Click
        Try
            Util.OpenComplexSubModel(draw.partSelected, ctlComplexPart.TabOfControl.AsIs, "")
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub
    ''' <summary>
    ''' Attaches a new Fluid part to a flow node. If the selected port already has a link, a node is
    ''' inserted on that link first. A selected node is used directly. Any other selection,
    ''' including an unconnected port, raises the error shown.
    ''' </summary>
    Private Sub SetLoopFluidToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetLoopFluidToolStripMenuItem.Click
        Try
            Dim nd As GlbConnections.FlowCnxNode = Nothing
            If TypeOf draw.cnxSelected Is GlbConnections.FlowCnxPt Then
                Dim pt As GlbConnections.FlowCnxPt = CType(draw.cnxSelected, GlbConnections.FlowCnxPt)
                If Not pt.cnxFlowNode Is Nothing OrElse Not pt.cnxFlowPt Is Nothing Then
                    Dim cnxN As GlbConnections.FlowCnxNode = Util.InsertCnxNode(draw.cnxSelected)
                    nd = cnxN
                End If
            ElseIf TypeOf draw.cnxSelected Is GlbConnections.FlowCnxNode Then
                nd = CType(draw.cnxSelected, GlbConnections.FlowCnxNode)
            End If
            If Not nd Is Nothing Then
                Dim nd1 As GlbConnections.FlowCnxNode = nd
                'Just instantiate Part since there are no variables to set right now. Otherwise the LoopFluid Info form needs to popup so that they can be set
                Dim newPart As New Part("Fluid", -1)
                ' Only the image location is copied from the registered part type, so the icon can
                ' be drawn at once.
                newPart.imgLocation = GlbInterfaceSetup.iSetup.getDynaPartType("Fluid").imgLocation 'Set Temp figure to set icon
                If TypeOf newPart.graphicRep Is Part.GraphicalIcon Then
                    With CType(newPart.graphicRep, Part.GraphicalIcon)
                        .xLoc = nd1.XReal
                        .yLoc = nd1.YReal
                        ' The port's real coordinates follow the icon location, so they are
                        ' recomputed after the icon is placed and before the port is linked.
                        newPart.lstFlowCnxPts(0).setXReal()
                        newPart.lstFlowCnxPts(0).setYReal()
                    End With
                End If
                Util.AddPart(newPart)
                Dim pt1 As GlbConnections.FlowCnxPt = newPart.lstFlowCnxPts(0)

                ' Both directions of the link are set: the node lists the port, and the port
                ' points back to the node with isToCnxFlowNode raised.
                nd1.flowCnxPts.Add(pt1)
                pt1.cnxFlowNode = nd1
                pt1.isToCnxFlowNode = True
                draw.draw_objects()

            Else
                Throw New Exception("Must be connection node or connected flow point")
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub
    ''' <summary>
    ''' Same steps as Set Loop Fluid, using a SetPressureRef part.
    ''' </summary>
    Private Sub SetPressureRefToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetPressureRefToolStripMenuItem.Click
        Try
            Dim nd As GlbConnections.FlowCnxNode = Nothing
            If TypeOf draw.cnxSelected Is GlbConnections.FlowCnxPt Then
                Dim pt As GlbConnections.FlowCnxPt = CType(draw.cnxSelected, GlbConnections.FlowCnxPt)
                If Not pt.cnxFlowNode Is Nothing OrElse Not pt.cnxFlowPt Is Nothing Then
                    Dim cnxN As GlbConnections.FlowCnxNode = Util.InsertCnxNode(draw.cnxSelected)
                    nd = cnxN
                End If
            ElseIf TypeOf draw.cnxSelected Is GlbConnections.FlowCnxNode Then
                nd = CType(draw.cnxSelected, GlbConnections.FlowCnxNode)
            End If
            If Not nd Is Nothing Then
                Dim nd1 As GlbConnections.FlowCnxNode = nd
                'Just instantiate Part since there are no variables to set right now. Otherwise the LoopFluid Info form needs to popup so that they can be set
                Dim newPart As New Part("SetPressureRef", -1)
                newPart.imgLocation = GlbInterfaceSetup.iSetup.getDynaPartType("SetPressureRef").imgLocation 'Set Temp figure to set icon
                If TypeOf newPart.graphicRep Is Part.GraphicalIcon Then
                    With CType(newPart.graphicRep, Part.GraphicalIcon)
                        .xLoc = nd1.XReal
                        .yLoc = nd1.YReal
                        newPart.lstFlowCnxPts(0).setXReal()
                        newPart.lstFlowCnxPts(0).setYReal()
                    End With
                End If
                Util.AddPart(newPart)
                Dim pt1 As GlbConnections.FlowCnxPt = newPart.lstFlowCnxPts(0)

                nd1.flowCnxPts.Add(pt1)
                pt1.cnxFlowNode = nd1
                pt1.isToCnxFlowNode = True
                draw.draw_objects()
            Else
                Throw New Exception("Must be connection node or connected flow point")
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub
    ''' <summary>
    ''' Only flow nodes and thermal part or pipe points can be linked. Any other selection raises
    ''' the error shown, and nothing is redrawn.
    ''' </summary>
    Private Sub LinkToExternalNodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkToExternalNodeToolStripMenuItem.Click
        Try
            Dim cnx As GlbConnections.Cnx = draw.cnxSelected
            If TypeOf cnx Is GlbConnections.FlowCnxNode Then
                Util.LinkToExternalNode(CType(cnx, GlbConnections.FlowCnxNode))
            ElseIf TypeOf cnx Is GlbConnections.ThermalCnxPartPt Then
                Util.LinkToExternalNode(CType(cnx, GlbConnections.ThermalCnxPartPt))
            ElseIf TypeOf cnx Is GlbConnections.ThermalPipePt Then
                Util.LinkToExternalNode(CType(cnx, GlbConnections.ThermalPipePt))
            Else
                Throw New Exception("Must be connection node or thermal port")
            End If
            draw.draw_objects()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Clears the isUserMoved flag of the selected point, or of every pipe point of a selected flow
    ''' part, or of the midpoint of a selected resistance, and then redraws. For a resistance this
    ''' also makes hit-tests treat it as one straight segment again.
    ''' </summary>
    Private Sub ResetUserPositionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetUserPositionToolStripMenuItem.Click
        Try
            If draw.cnxSelected IsNot Nothing Then
                Dim cnx As GlbConnections.Cnx = draw.cnxSelected
                If TypeOf cnx Is GlbConnections.ThermalPipePt Then
                    Dim pt1 As GlbConnections.ThermalPipePt = CType(cnx, GlbConnections.ThermalPipePt)
                    pt1.isUserMoved = False
                    draw.draw_objects()
                ElseIf TypeOf cnx Is GlbConnections.ThermalResMidPt Then
                    Dim pt1 As GlbConnections.ThermalResMidPt = CType(cnx, GlbConnections.ThermalResMidPt)
                    pt1.isUserMoved = False
                    draw.draw_objects()
                End If
            ElseIf draw.partSelected IsNot Nothing Then
                If TypeOf draw.partSelected.graphicRep Is Part.GraphicalFlow Then
                    For Each pt1 As GlbConnections.ThermalPipePt In draw.partSelected.lstThermPipePts
                        pt1.isUserMoved = False
                    Next
                    draw.draw_objects()
                ElseIf TypeOf draw.partSelected.graphicRep Is Part.GraphicalResist Then
                    With CType(draw.partSelected.graphicRep, Part.GraphicalResist)
                        .midPt.isUserMoved = False
                    End With
                    draw.draw_objects()
                End If
            End If

        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' The rotate and both mirror handlers act on partSelected directly; the menu shows them only
    ''' when a part is selected.
    ''' </summary>
    Private Sub Rotate90DegreesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rotate90DegreesToolStripMenuItem.Click
        Try
            draw.partSelected.RotateImage()
            draw.draw_objects()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub
    Private Sub MirrorXToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MirrorXToolStripMenuItem.Click
        Try
            draw.partSelected.MirrorX()
            draw.draw_objects()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
    Private Sub MirrorYToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MirrorYToolStripMenuItem.Click
        Try
            draw.partSelected.MirrorY()
            draw.draw_objects()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")

        End Try
    End Sub

    ''' <summary>
    ''' Keeps the three resize handles at the picture box's right edge, bottom edge and corner. It
    ''' reallocates the image bitmaps when the box size has changed and stores the size on the model
    ''' in model units. The scroll offset is subtracted: with width 800, height 600 and the view
    ''' scrolled 100 to the right, the right handle gets left 695 and top 300.
    ''' </summary>
    Public Sub PositionResizePanels(ByVal blnDraw As Boolean, ByVal blnZoom As Boolean)
        Dim scroll As New ScrollStuff()
        Dim xloc, yloc As Integer
        xloc = 0
        yloc = 0
        ' AutoScrollPosition is negative when the view is scrolled, hence Math.Abs.
        xloc = Math.Abs(Me.AutoScrollPosition.X)
        yloc = Math.Abs(Me.AutoScrollPosition.Y)

        pnlResizeRight.Left = picbox.Width - 5 - xloc
        pnlResizeRight.Top = (picbox.Height * (0.5)) - yloc

        pnlResizeBottom.Top = picbox.Height - 5 - yloc
        pnlResizeBottom.Left = (picbox.Width * (0.5)) - xloc

        ' The corner handle takes the right handle's x and the bottom handle's y.
        pnlResizeCorner.Left = pnlResizeRight.Left
        pnlResizeCorner.Top = pnlResizeBottom.Top


        With picbox

            ' New bitmaps are made only when the size differs, and never for a zero width or
            ' height, which the Bitmap constructor rejects.
            If .BackgroundImage Is Nothing OrElse .BackgroundImage.Width <> .Width _
                OrElse .BackgroundImage.Height <> .Height Then

                If .Width > 0 AndAlso .Height > 0 Then
                    .Image = New Bitmap(.Width, .Height)
                    .BackgroundImage = New Bitmap(.Width, .Height)
                End If

            End If


            If Not blnZoom Then  'If zooming (ie. no mouse click/move/etc) don't do this....
                ' At zoomScale 1.5, a 1200-pixel-high box stores 800 as CanvasHeight, so the
                ' stored size does not depend on zoom.
                GlbMain.ModifyingModel.modelVariables.CanvasHeight = .Height / draw.zoomScale 'Store canvas size on model
                GlbMain.ModifyingModel.modelVariables.CanvasWidth = .Width / draw.zoomScale
            End If

        End With
        ' Redraws with the part's own drawer for a sub-model window, and with the full-model
        ' drawer otherwise.
        If blnDraw Then
            If windowPart Is Nothing Then
                draw.draw_objects()
            Else
                windowPart.draw.draw_objects()
            End If
        End If
    End Sub

    Private Sub pnlResizeRight_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlResizeRight.MouseDown
        Try
            blnResizeRight = True
            ' Only the grab offset is recorded; the width changes in MouseMove.
            ResizeRightLastX = e.X
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub
    ''' <summary>
    ''' e.X is relative to the handle, and the handle moves with the cursor, so each event adds only
    ''' the movement since the handle was last placed. Grabbed at x 3, a move event at x 10 widens
    ''' the box by 7 and shifts the handle by 7, which brings the cursor back near x 3. The guard
    ''' keeps the cursor to the right of the control's left edge.
    ''' </summary>
    Private Sub pnlResizeRight_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlResizeRight.MouseMove
        Try
            Dim diffX As Integer
            If blnResizeRight Then
                If pnlResizeRight.Left + e.X > 0 Then
                    diffX = e.X - ResizeRightLastX
                    pnlResizeRight.Left += diffX
                    picbox.Width += diffX
                End If
            End If

        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub
    ''' <summary>
    ''' Releasing finalises the new size: the bitmaps are reallocated, the size is stored on the
    ''' model and the canvas is redrawn.
    ''' </summary>
    Private Sub pnlResizeRight_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlResizeRight.MouseUp
        Try
            blnResizeRight = False
            PositionResizePanels(True, False)
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub pnlResizeBottom_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlResizeBottom.MouseDown
        Try
            blnResizeBottom = True
            ResizeBottomLastY = e.Y
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub
    Private Sub pnlResizeBottom_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlResizeBottom.MouseMove
        Try
            Dim diffY As Integer
            If blnResizeBottom Then
                ' Same delta scheme as the right handle, applied vertically.
                If pnlResizeBottom.Top + e.Y > 0 Then
                    diffY = e.Y - ResizeBottomLastY
                    'Make sure that size does not go past top
                    Me.pnlResizeBottom.Top += diffY
                    Me.picbox.Height += diffY
                End If
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try


    End Sub
    Private Sub pnlResizeBottom_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlResizeBottom.MouseUp
        Try
            blnResizeBottom = False
            PositionResizePanels(True, False)
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try


    End Sub

    Private Sub pnlResizeCorner_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlResizeCorner.MouseDown
        Try
            blnResizeCorner = True
            ResizeCornerLastY = e.Y
            ResizeCornerLastX = e.X
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub
    Private Sub pnlResizeCorner_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlResizeCorner.MouseMove
        Try
            Dim diffY, diffX As Integer
            ' Both axes change together, and only while the cursor stays right of and below the
            ' control's origin.
            If blnResizeCorner AndAlso Me.pnlResizeCorner.Top + e.Y > 0 AndAlso Me.pnlResizeCorner.Left + e.X > 0 Then

                diffY = e.Y - ResizeCornerLastY
                diffX = e.X - ResizeCornerLastX
                Me.pnlResizeCorner.Top += diffY
                Me.picbox.Height += diffY
                pnlResizeCorner.Left += diffX
                picbox.Width += diffX
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub
    Private Sub pnlResizeCorner_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlResizeCorner.MouseUp
        Try
            blnResizeCorner = False
            PositionResizePanels(True, False)
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub
    

    ''' <summary>
    ''' Key releases on the control are passed to Util.DrawWindowKeyEvents.
    ''' </summary>
    Private Sub ctlDrawWindow_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            Util.DrawWindowKeyEvents(e)
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Requires results that have been read. Only flow bars have a part result; for any other part
    ''' Util.getFlowBarResult returns Nothing and a message is shown instead.
    ''' </summary>
    Private Sub ResultToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResultToolStripMenuItem.Click
        Try
            If GlbMain.CMod.results Is Nothing Then Throw New Exception("Results have not been read yet.")
            Dim fbR As GlbResults.FlowbarResult = Util.getFlowBarResult(draw.partSelected)
            If fbR Is Nothing Then
                MsgBox("Part Result is currently only available for flowbars.")
            Else
                Dim rslt As New ctlPartResult(fbR)
                GlbDocks.DockManager.ShowDockedCtl(rslt, "Part Result", GlbDocks.DockContentType.PartResult, Nothing)
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Opens the sensor control in create mode, prefilled for the selected part. The name is the
    ''' part name, an underscore and the global key. The object type index is 1 for a flow bar and 0
    ''' for a capacitance. Other part types raise an error before anything is docked.
    ''' </summary>
    Private Sub AddSensorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddSensorToolStripMenuItem.Click
        Try
            Dim sensor As New ctlSensors
            sensor.rdbCreate.Checked = True
            Dim prt As GlbParts.Part = draw.partSelected
            sensor.txtName.Text = Util.getPartName(prt) & "_" & prt.GlobalKey
            sensor.txtGlbPartKey.Text = prt.GlobalKey
            Select Case prt.pType
                Case PartTypeEnum.FlowBar
                    sensor.cboSensorObjType.SelectedIndex = 1
                Case PartTypeEnum.Capacitance
                    sensor.cboSensorObjType.SelectedIndex = 0

                Case Else
                    Throw New Exception("Sensors only allowed for FlowBars and Capacitance Nodes currently")
            End Select
            GlbDocks.DockManager.ShowDockedCtl(sensor, "Sensors", GlbDocks.DockContentType.Sensors, Nothing)

        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try


    End Sub

    ''' <summary>
    ''' The part's user property dictionary is cleared before its type definition is opened.
    ''' </summary>
    Private Sub OpenTypeDefinitionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenTypeDefinitionToolStripMenuItem.Click
        Try
            draw.partSelected.ClearDicUserProps()
            Util.OpenRegularDefinition(draw.partSelected, ctlRegularPart.TabOfControl.AsIs, "")
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Drops carry a text payload. The name ConnectionNode creates a flow node. Any other name that
    ''' GlbInterfaceSetup knows as a part type prototype creates that part, and unknown names are
    ''' ignored.
    ''' </summary>
    Private Sub ctlDrawWindow_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Try
            If e.Data.GetDataPresent(DataFormats.Text) = True Then
                Dim canDrop As String = CStr(e.Data.GetData(DataFormats.Text))
                Dim screenX, screenY As Integer
                If canDrop = "ConnectionNode" Then
                    ' Create New Connection Node
                    Dim pt As Point = Cursor.Position
                    ' The drop position is taken from Cursor.Position in screen coordinates; the
                    ' conversion to canvas coordinates happens in the create routines.
                    screenX = pt.X
                    screenY = pt.Y
                    CreateCnxNodeAtPoint(screenX, screenY)
                Else
                    Dim ptPrt As DynaComponentTypeProtoType = GlbInterfaceSetup.iSetup.getPartTypeProto(canDrop)
                    If Not ptPrt Is Nothing Then
                        ' Create New Part
                        Dim pt As Point = Cursor.Position
                        ' A new part is placed 20 pixels up and to the left of the cursor.
                        screenX = pt.X - 20
                        screenY = pt.Y - 20
                        CreatePartAtPoint(canDrop, screenX, screenY)
                    End If
                End If
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub
    ''' <summary>
    ''' Converts a screen point to canvas coordinates: client coordinates, plus the scroll offset,
    ''' minus 1. With the view scrolled by (0, 150), a drop at client (40, 60) gives a node at (39,
    ''' 209). The node is built with those coordinates and the canvas is redrawn.
    ''' </summary>
    Private Sub CreateCnxNodeAtPoint(ByVal screenX As Integer, ByVal screenY As Integer)
        Dim nd As GlbConnections.FlowCnxNode
        Dim xRel, yRel As Integer
        Dim ptPt As New Point(screenX, screenY)
        ' The conversion and the scroll offset come from GlbMain.DrawWindow rather than from Me.
        Dim fm_ptpt As Point = GlbMain.DrawWindow.PointToClient(ptPt)
        Dim uScroll As New ScrollStuff()

        xRel = 0
        yRel = 0
        xRel = Math.Abs(GlbMain.DrawWindow.AutoScrollPosition.X)
        yRel = Math.Abs(GlbMain.DrawWindow.AutoScrollPosition.Y)

        Dim p1 As Integer = fm_ptpt.X + xRel
        Dim p2 As Integer = fm_ptpt.Y + yRel
        p1 += -1
        p2 += -1
        nd = New GlbConnections.FlowCnxNode(p1, p2)
        draw.draw_objects()
    End Sub
    ''' <summary>
    ''' Creates a part only when the drop lands inside the canvas area bounded by the origin and the
    ''' corner resize handle. The position is then shifted by the scroll offset and 1 pixel, as in
    ''' CreateCnxNodeAtPoint, and handed to Part.CreateNewPart.
    ''' </summary>
    Private Sub CreatePartAtPoint(ByVal objType As String, ByVal screenX As Integer, ByVal screenY As Integer)
        Dim top, left, right, bottom As Integer
        Dim formsPanel As WeifenLuo.WinFormsUI.Docking.DockPanel = My.Forms.formSystemDisplay.DockPanel1

        Dim ptPt As New Point(screenX, screenY)
        Dim fm_ptpt As Point = GlbMain.DrawWindow.PointToClient(ptPt)

        left = 0
        top = 0
        right = GlbMain.DrawWindow.pnlResizeCorner.Left
        bottom = GlbMain.DrawWindow.pnlResizeCorner.Top

        ' The handle's left and top act as the rectangle's width and height, which matches its
        ' right and bottom edges because the rectangle starts at 0.
        If draw.isPointInRect(fm_ptpt.X, fm_ptpt.Y, New Rectangle(left, top, right, bottom), True, 0) Then
            Dim uScroll As New ScrollStuff

            Dim xRel As Integer = 0
            Dim yRel As Integer = 0
            xRel = Math.Abs(GlbMain.DrawWindow.AutoScrollPosition.X)
            yRel = Math.Abs(GlbMain.DrawWindow.AutoScrollPosition.Y)
            Dim p1 As Integer = fm_ptpt.X + xRel
            Dim p2 As Integer = fm_ptpt.Y + yRel
            p1 += -1
            p2 += -1
            Part.CreateNewPart(p1, p2, objType)
            draw.draw_objects()
        End If
        formsPanel = Nothing
    End Sub
    ''' <summary>
    ''' Only text payloads get the Move effect; any other payload keeps its initial effect.
    ''' </summary>
    Private Sub ctlDrawWindow_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        Try
            If e.Data.GetDataPresent(DataFormats.Text) Then
                e.Effect = DragDropEffects.Move
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub
    Private Sub ctlDrawWindow_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragOver
        Try

        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub

   

    ''' <summary>
    ''' Returns the node a state condition should attach to. That is a node inserted on the link of
    ''' a connected port, the selected node itself, or Nothing for anything else. For a port, the
    ''' node is inserted right away, before the caller creates the part.
    ''' </summary>
    Private Function GetFNodeForSetState() As GlbConnections.FlowCnxNode

        Dim nd As GlbConnections.FlowCnxNode = Nothing
        If TypeOf draw.cnxSelected Is GlbConnections.FlowCnxPt Then
            Dim pt As GlbConnections.FlowCnxPt = CType(draw.cnxSelected, GlbConnections.FlowCnxPt)
            If Not pt.cnxFlowNode Is Nothing OrElse Not pt.cnxFlowPt Is Nothing Then
                Dim cnxN As GlbConnections.FlowCnxNode = Util.InsertCnxNode(draw.cnxSelected)
                nd = cnxN
            End If
        ElseIf TypeOf draw.cnxSelected Is GlbConnections.FlowCnxNode Then
            nd = CType(draw.cnxSelected, GlbConnections.FlowCnxNode)

        End If
        Return nd
    End Function
    ''' <summary>
    ''' Shared by the state-condition menu items. objType_ names both the part type created and the
    ''' registered type whose image it uses. The steps match Set Loop Fluid, and the error for a
    ''' wrong selection propagates to the calling handler's Catch.
    ''' </summary>
    Private Sub SetStateCondition(ByVal objType_ As String)
        Dim nd As GlbConnections.FlowCnxNode = Me.GetFNodeForSetState()
        If Not nd Is Nothing Then
            Dim nd1 As GlbConnections.FlowCnxNode = nd
            'Just instantiate Part since there are no variables to set right now. Otherwise the LoopFluid Info form needs to popup so that they can be set
            Dim newPart As New Part(objType_, -1)
            newPart.imgLocation = GlbInterfaceSetup.iSetup.getDynaPartType(objType_).imgLocation 'Set Temp figure to set icon
            If TypeOf newPart.graphicRep Is Part.GraphicalIcon Then
                With CType(newPart.graphicRep, Part.GraphicalIcon)
                    .xLoc = nd1.XReal
                    .yLoc = nd1.YReal
                    newPart.lstFlowCnxPts(0).setXReal()
                    newPart.lstFlowCnxPts(0).setYReal()
                End With
            End If
            Util.AddPart(newPart)
            Dim pt1 As GlbConnections.FlowCnxPt = newPart.lstFlowCnxPts(0)

            nd1.flowCnxPts.Add(pt1)
            pt1.cnxFlowNode = nd1
            pt1.isToCnxFlowNode = True
            draw.draw_objects()
        Else
            Throw New Exception("Must be connection node or connected flow point")
        End If
    End Sub
    ''' <summary>
    ''' The six state handlers differ only in the part type name they pass.
    ''' </summary>
    Private Sub SetTemperatureToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetTemperatureToolStripMenuItem.Click
        Try

            SetStateCondition("SetTemperature")

        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub SetInternalEnergyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetInternalEnergyToolStripMenuItem.Click
        Try
            SetStateCondition("SetInternalEnergy")
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub SetEnthalpyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetEnthalpyToolStripMenuItem.Click
        Try
            SetStateCondition("SetEnthalpy")
        Catch ex As Exception
            Util.PrintErr(ex, False, "")

        End Try
    End Sub

    Private Sub SetEntropyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetEntropyToolStripMenuItem.Click
        Try
            SetStateCondition("SetEntropy")

        Catch ex As Exception
            Util.PrintErr(ex, False, "")

        End Try
    End Sub

    Private Sub SetQualityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetQualityToolStripMenuItem.Click
        Try
            SetStateCondition("SetQuality")

        Catch ex As Exception
            Util.PrintErr(ex, False, "")

        End Try
    End Sub

    Private Sub SetMassFlowRateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetMassFlowRateToolStripMenuItem.Click
        Try
            SetStateCondition("SetMassFlowRate")

        Catch ex As Exception
            Util.PrintErr(ex, False, "")

        End Try
    End Sub

    ''' <summary>
    ''' Opens the ElectroFlo model named by the part's type definition from the current model's
    ''' file. The entry name is the type id made into a safe file name with .eflo appended. If the
    ''' part's inpEFloMod reports a result file that exists on disk, the model is opened together
    ''' with those results.
    ''' </summary>
    Private Sub OpenElectroFloModelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenElectroFloModelToolStripMenuItem.Click
        Try
            Dim def As DynaPartType = draw.partSelected.partTypeLink.GetDPT
            Dim eflwf As String = def.electrofloInfo.electrofloFileName
            Dim blnResults As Boolean = False
            Dim eflowRes As String = ""
            If Not draw.partSelected.inpEFloMod Is Nothing Then
                eflowRes = draw.partSelected.inpEFloMod.GetResultName
                If eflowRes <> "" Then
                    If IO.File.Exists(eflowRes) Then
                        blnResults = True

                    End If
                End If
            End If
            Dim part_name As String = Util.GetSafeFileName(def.id)
            If blnResults Then
                Util.OpenEFloModelFromADZipWResult(GlbMain.CMod.fileName, part_name & ".eflo", eflowRes)
            Else
                Util.OpenEFloModelFromADZipFile(GlbMain.CMod.fileName, part_name & ".eflo", "", False)
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub
End Class

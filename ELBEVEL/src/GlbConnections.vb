' Models the connection points of a drawn network and the links between them: Port holds a spot on
' a part type in 0–100 relative units, and each Cnx subtype turns a port on a placed part into
' drawing coordinates and keeps references to whatever it is joined to. Positions come from the
' part's graphic, scaled across an icon with rotation and flip, or interpolated along a line.
' Deleting runs in two passes: DeleteConnections unlinks both sides and returns the former
' neighbours, then DeleteIfPointlessCnxs removes those left with too few links, which can cascade.
' Part and port references are not written to XML; they are looked up again from their keys.
Imports TES.GlbParts.Part
Public Module GlbConnections
#Region "Ports and connectors"
    ''' <summary>
    ''' A connection spot defined on a part type rather than on a placed part. On icons, xLocRel and
    ''' yLocRel are percentages of the icon width and height. On line parts, xLocRel alone is used
    ''' as the percentage along the line, for both coordinates.
    ''' </summary>
    <Serializable()> Public Class Port
        Implements IComparable(Of Port)
        Public xLocRel As Integer 'this is the relative number shown on the design window.  i.e. from 0 to 100
        Public yLocRel As Integer 'this is the relative number shown on the design window.  i.e. from 0 to 100
        ''' <summary>
        ''' The value the connection classes keep as portKey and pass to DP_Type.getPort to find
        ''' this port again.
        ''' </summary>
        Public key As Integer
        Public solverID As Integer
        Public displayName As String
        Public isThermal As Boolean
        Public isBC As Boolean
        Public shape As PortShape
        Public colorName As String
        Public inletOutlet As PortInletOutlet
        Sub New()
        End Sub
        ''' <summary>
        ''' Leaves the position at 0,0, both flags False, and shape and inletOutlet at the first
        ''' member of their enums (Rectangular, InletOutlet).
        ''' </summary>
        Sub New(ByVal key_ As Integer)
            key = key_
        End Sub

        ''' <summary>
        ''' The defaults give a flow (not thermal) port with solver id 0, usable as inlet and
        ''' outlet, rectangular, with an empty colour name and isBC False. displayName is not set by
        ''' any constructor.
        ''' </summary>
        Sub New(ByVal x_ As Integer, ByVal y_ As Integer, ByVal key_ As Integer, _
                Optional ByVal blnThermal_ As Boolean = False, Optional ByVal slvID_ As Integer = 0, _
                Optional ByVal inletOutlet_ As PortInletOutlet = PortInletOutlet.InletOutlet, _
                Optional ByVal shape_ As PortShape = PortShape.Rectangular, Optional ByVal colorName_ As String = "", _
                Optional ByVal isBC_ As Boolean = False)
            xLocRel = x_
            yLocRel = y_
            key = key_
            isThermal = blnThermal_
            solverID = slvID_
            shape = shape_
            inletOutlet = inletOutlet_
            colorName = colorName_
            isBC = isBC_
        End Sub
        ''' <summary>
        ''' Example: displayName "In", solverID 3, isThermal False, position (0, 50) gives "In (3 -
        ''' Flow) - (0, 50)". A Nothing displayName concatenates as empty text.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim port As String = "Flow"
            If isThermal Then port = "Thermal"
            Return displayName & " (" & solverID & " - " & port & ") - (" & xLocRel & ", " & yLocRel & ")"
        End Function

        Public Enum PortInletOutlet
            InletOutlet
            Inlet
            Outlet
        End Enum
        Public Enum PortShape
            Rectangular
            Circular
        End Enum

        ''' <summary>
        ''' Both operators and CompareTo look only at xLocRel, so sorting ports orders them by x (or
        ''' along a line), and two ports with equal xLocRel compare equal whatever their yLocRel.
        ''' </summary>
        Public Shared Operator >(ByVal left As Port, ByVal right As Port) As Boolean
            Return left.xLocRel > right.xLocRel
        End Operator

        Public Shared Operator <(ByVal left As Port, ByVal right As Port) As Boolean
            Return left.xLocRel < right.xLocRel
        End Operator

        Public Function CompareTo(ByVal other As Port) As Integer Implements System.IComparable(Of Port).CompareTo
            Return Me.xLocRel.CompareTo(other.xLocRel)
        End Function

    End Class

    ''' <summary>
    ''' Base of every connection point; subclasses supply drawing position, the square drawn around
    ''' it and a link count, while the shared Move and deletion helpers branch on the concrete type.
    ''' XmlInclude lists the derived types XmlSerializer must know when a member declared as Cnx
    ''' holds one of them.
    ''' </summary>
    <Serializable(),
    System.Xml.Serialization.XmlInclude(GetType(ThermalPipePt)), System.Xml.Serialization.XmlInclude(GetType(BCCnxPt)), _
     System.Xml.Serialization.XmlInclude(GetType(FlowCnxPt)), System.Xml.Serialization.XmlInclude(GetType(ThermalCnxResPt)), _
     System.Xml.Serialization.XmlInclude(GetType(FlowCnxNode)), System.Xml.Serialization.XmlInclude(GetType(ThermalCnxPartPt))> _
    Public MustInherit Class Cnx
        ''' <summary>
        ''' XReal and YReal are drawing coordinates; NumberConnections is what DeleteIfPointlessCnxs
        ''' compares against its per-type threshold.
        ''' </summary>
        Public MustOverride ReadOnly Property XReal() As Integer
        Public MustOverride ReadOnly Property YReal() As Integer
        Public MustOverride ReadOnly Property rect() As System.Drawing.Rectangle
        Public MustOverride ReadOnly Property NumberConnections() As Integer

        ''' <summary>
        ''' Second pass of deletion, run on each neighbour a deleted point was unlinked from.
        ''' Thresholds differ by type: a FlowCnxNode left with one link, a FlowCnxPt with none, a
        ''' ThermalCnxPartPt with one, and a BCCnxPt always. Other types, such as ThermalCnxResPt,
        ''' match no branch and stay. The argument is tested, not Me, so any Cnx instance can run
        ''' it. Because each Delete runs its own pass, removing one point can cascade through a
        ''' chain of nodes.
        ''' </summary>
        Public Sub DeleteIfPointlessCnxs(ByVal cnx As Cnx)
            If TypeOf cnx Is FlowCnxNode Then
                Dim cnxNode As FlowCnxNode = DirectCast(cnx, FlowCnxNode)
                If cnxNode.NumberConnections = 1 Then
                    cnxNode.Delete()
                End If
            ElseIf TypeOf cnx Is FlowCnxPt Then
                Dim cnxPt As FlowCnxPt = DirectCast(cnx, FlowCnxPt)
                If cnxPt.NumberConnections = 0 Then
                    cnxPt.Delete()
                End If
            ElseIf TypeOf cnx Is ThermalCnxPartPt Then
                Dim cnxPt As ThermalCnxPartPt = DirectCast(cnx, ThermalCnxPartPt)
                If cnxPt.NumberConnections = 1 Then
                    cnxPt.Delete()
                End If
            ElseIf TypeOf cnx Is BCCnxPt Then
                Dim bcCnxPt As BCCnxPt = DirectCast(cnx, BCCnxPt)
                bcCnxPt.Delete()
            End If
        End Sub

        ''' <summary>
        ''' Pulls each listed line end back toward the line's other end so the freed end no longer
        ''' sits where it was joined. The step is the grid tolerance but at least 5, applied per
        ''' axis and only where that axis's gap is at least the step, so an end never passes the
        ''' opposite end. Example: step 10, x1 100, x2 160: x1Diff 60 gives x1 += 10*60/60, so x1
        ''' becomes 110; a y gap of 4 leaves y1 alone.
        ''' </summary>
        Public Sub SeparateFlowCnxsAfterDeletion(ByVal lstCnxs As List(Of FlowCnxPt))
            For Each cnxPt As FlowCnxPt In lstCnxs
                ' Points on icon parts are skipped; only line graphics have ends to pull.
                If TypeOf cnxPt.part.graphicRep Is GraphicalLine Then
                    Dim gRepl As GraphicalLine = DirectCast(cnxPt.part.graphicRep, GraphicalLine)

                    Dim sep As Integer = Math.Max(GlbMain.CMod.modelVariables.GridTolerance, 5)

                    ' Matched by reference: the part's first flow point is end 1 (x1,y1); any
                    ' other point is treated as end 2.
                    If cnxPt.part.lstFlowCnxPts(0) Is cnxPt Then
                        Dim x1Diff As Integer = gRepl.x2Loc - gRepl.x1Loc
                        Dim absDiffX1 As Integer = Math.Abs(x1Diff)
                        If absDiffX1 >= sep Then gRepl.x1Loc += CInt(sep * x1Diff / absDiffX1)
                        Dim y1diff As Integer = gRepl.y2Loc - gRepl.y1Loc
                        Dim absDiffY1 As Integer = Math.Abs(y1diff)
                        If absDiffY1 >= sep Then gRepl.y1Loc += CInt(sep * y1diff / absDiffY1)
                    Else
                        Dim x2Diff As Integer = gRepl.x1Loc - gRepl.x2Loc
                        Dim absDiffX2 As Integer = Math.Abs(x2Diff)
                        If absDiffX2 >= sep Then gRepl.x2Loc += CInt(sep * x2Diff / absDiffX2)
                        Dim y2Diff As Integer = gRepl.y1Loc - gRepl.y2Loc
                        Dim absDiffY2 As Integer = Math.Abs(y2Diff)
                        If absDiffY2 >= sep Then gRepl.y2Loc += CInt(sep * y2Diff / absDiffY2)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Shifts a connection point by a drag offset. What moves depends on the concrete type, and
        ''' for points tied to a part it is the part's graphic that moves, after which the point
        ''' positions are recomputed from it. Changed coordinates go through Util.snapVal or
        ''' SnapLocs in most branches.
        ''' </summary>
        Public Sub Move(ByVal xMove As Integer, ByVal yMove As Integer)
            ' A free node follows the drag except while the drawing is in node-connection mode,
            ' when this branch is skipped.
            If TypeOf Me Is FlowCnxNode AndAlso Not GlbDraw.currDraw.blnCnxNodeConnectionMode Then
                Dim fcNode As FlowCnxNode = DirectCast(Me, FlowCnxNode)
                fcNode.x += xMove
                fcNode.y += yMove
                Util.snapVal(fcNode.x)
                Util.snapVal(fcNode.y)
            ElseIf TypeOf Me Is ThermalCnxResPt Then
                Dim thermCnxResPt As ThermalCnxResPt = DirectCast(Me, ThermalCnxResPt)
                If TypeOf thermCnxResPt.part.graphicRep Is GraphicalResist Then
                    Dim gfRes As GraphicalResist = DirectCast(thermCnxResPt.part.graphicRep, GraphicalResist)
                    ' The resistor end to move is chosen by comparing port keys with the part's
                    ' first resistor point: a match moves end 1, anything else end 2.
                    If thermCnxResPt.portKey = thermCnxResPt.part.lstThermResPts(0).portKey Then
                        gfRes.x1Loc += xMove
                        gfRes.y1Loc += yMove
                    Else
                        gfRes.x2Loc += xMove
                        gfRes.y2Loc += yMove
                    End If
                    gfRes.SnapLocs()
                End If
            ElseIf TypeOf Me Is FlowCnxPt Then
                Dim fCnxPt As FlowCnxPt = DirectCast(Me, FlowCnxPt)
                ' Points on icon parts do not move on their own here.
                If TypeOf fCnxPt.part.graphicRep Is GraphicalIcon Then
                    'nothing
                ElseIf TypeOf fCnxPt.part.graphicRep Is GraphicalLine Then
                    Dim gFlow As GraphicalLine = DirectCast(fCnxPt.part.graphicRep, GraphicalLine)
                    ' Only in move-pipes mode does dragging a point reshape the line; otherwise
                    ' nothing moves and Util.isCnxConnected is called with the point.
                    If GlbDraw.currDraw.blnMovePipesMode Then
                        ' The end is picked by portKey against the first flow point. setCnxPtReals
                        ' follows each end move because FlowCnxPt.XReal only returns what setXReal
                        ' last cached.
                        If fCnxPt.portKey = fCnxPt.part.lstFlowCnxPts(0).portKey Then
                            gFlow.x1Loc += xMove
                            gFlow.y1Loc += yMove
                            fCnxPt.part.setCnxPtReals()
                            ' If this end lies directly on its neighbour, the neighbour is dragged
                            ' by the same offset: a node moves and is snapped, a neighbouring flow
                            ' line moves its matching end, a neighbouring icon moves whole. The
                            ' neighbouring part then recomputes its point positions.
                            If fCnxPt.part.lstFlowCnxPts(0).isAdjacent Then
                                If fCnxPt.isToCnxFlowNode Then
                                    If fCnxPt.cnxFlowNode IsNot Nothing Then
                                        fCnxPt.cnxFlowNode.x += xMove
                                        fCnxPt.cnxFlowNode.y += yMove
                                        Util.snapVal(fCnxPt.cnxFlowNode.x)
                                        Util.snapVal(fCnxPt.cnxFlowNode.y)
                                    End If
                                Else
                                    If fCnxPt.cnxFlowPt IsNot Nothing Then
                                        If TypeOf fCnxPt.cnxFlowPt.part.graphicRep Is GraphicalFlow Then
                                            Dim adjFlow As GraphicalFlow = DirectCast(fCnxPt.cnxFlowPt.part.graphicRep, GraphicalFlow)
                                            ' The neighbour's end is chosen by its portKey against
                                            ' its own part's first flow point, the same rule as
                                            ' for this part.
                                            If fCnxPt.cnxFlowPt.portKey = fCnxPt.cnxFlowPt.part.lstFlowCnxPts(0).portKey Then
                                                adjFlow.x1Loc += xMove
                                                adjFlow.y1Loc += yMove
                                            Else

                                                adjFlow.x2Loc += xMove
                                                adjFlow.y2Loc += yMove
                                            End If
                                            fCnxPt.cnxFlowPt.part.setCnxPtReals()
                                            adjFlow.SnapLocs()
                                        ElseIf TypeOf fCnxPt.cnxFlowPt.part.graphicRep Is GraphicalIcon Then
                                            Dim adjIcon As GraphicalIcon = DirectCast(fCnxPt.cnxFlowPt.part.graphicRep, GraphicalIcon)
                                            adjIcon.xLoc += xMove
                                            adjIcon.yLoc += yMove
                                            fCnxPt.cnxFlowPt.part.setCnxPtReals()
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            ' Same steps for end 2, with adjacency read from the part's second
                            ' flow point.
                            gFlow.x2Loc += xMove
                            gFlow.y2Loc += yMove
                            fCnxPt.part.setCnxPtReals()
                            If fCnxPt.part.lstFlowCnxPts(1).isAdjacent Then
                                If fCnxPt.isToCnxFlowNode Then
                                    If fCnxPt.cnxFlowNode IsNot Nothing Then
                                        fCnxPt.cnxFlowNode.x += xMove
                                        fCnxPt.cnxFlowNode.y += yMove
                                        Util.snapVal(fCnxPt.cnxFlowNode.x)
                                        Util.snapVal(fCnxPt.cnxFlowNode.y)
                                    End If
                                Else
                                    If fCnxPt.cnxFlowPt IsNot Nothing Then
                                        If TypeOf fCnxPt.cnxFlowPt.part.graphicRep Is GraphicalFlow Then
                                            Dim adjFlow As GraphicalFlow = DirectCast(fCnxPt.cnxFlowPt.part.graphicRep, GraphicalFlow)
                                            If fCnxPt.cnxFlowPt.portKey = fCnxPt.cnxFlowPt.part.lstFlowCnxPts(0).portKey Then
                                                adjFlow.x1Loc += xMove
                                                adjFlow.y1Loc += yMove
                                            Else
                                                adjFlow.x2Loc += xMove
                                                adjFlow.y2Loc += yMove
                                            End If
                                            fCnxPt.cnxFlowPt.part.setCnxPtReals()
                                        ElseIf TypeOf fCnxPt.cnxFlowPt.part.graphicRep Is GraphicalIcon Then
                                            Dim adjIcon As GraphicalIcon = DirectCast(fCnxPt.cnxFlowPt.part.graphicRep, GraphicalIcon)
                                            adjIcon.xLoc += xMove
                                            adjIcon.yLoc += yMove
                                            fCnxPt.cnxFlowPt.part.setCnxPtReals()
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' Snaps this line's ends once, after this end and any neighbour have
                        ' moved.
                        gFlow.SnapLocs()
                    Else
                        Util.isCnxConnected(fCnxPt)
                    End If
                End If
            ElseIf TypeOf Me Is ThermalPipePt Then
                ' A pipe point moves only in move-pipes mode, and a zero offset is ignored so a
                ' click without a drag does not mark the point as moved.
                If GlbDraw.currDraw.blnMovePipesMode Then
                    If xMove <> 0 OrElse yMove <> 0 Then
                        Dim thermPipePt As ThermalPipePt = DirectCast(Me, ThermalPipePt)
                        ' On the first real move the point takes over the position it was being
                        ' drawn at, so the offset is added to that rather than to 0,0; from then
                        ' on XReal/YReal return x,y instead of interpolating. Example: drawn at
                        ' (120, 40), a move of (10, 0) gives x 130.
                        If Not thermPipePt.isUserMoved Then
                            thermPipePt.x = thermPipePt.XReal
                            thermPipePt.y = thermPipePt.YReal
                            thermPipePt.isUserMoved = True
                        End If
                        thermPipePt.x += xMove
                        thermPipePt.y += yMove
                        Util.snapVal(thermPipePt.x)
                        Util.snapVal(thermPipePt.y)
                    End If
                End If
            ElseIf TypeOf Me Is ThermalResMidPt Then
                ' Resistor midpoints move in any mode, with the same first-move handover as pipe
                ' points: drawn at the line midpoint (50, 50), a move of (0, 20) sets y to 70 and
                ' pins the point there.
                If xMove <> 0 OrElse yMove <> 0 Then
                    Dim cnxMidPt As ThermalResMidPt = DirectCast(Me, ThermalResMidPt)
                    If Not cnxMidPt.isUserMoved Then
                        cnxMidPt.x = cnxMidPt.XReal
                        cnxMidPt.y = cnxMidPt.YReal
                        cnxMidPt.isUserMoved = True
                    End If
                    cnxMidPt.x += xMove
                    cnxMidPt.y += yMove
                    Util.snapVal(cnxMidPt.x)
                    Util.snapVal(cnxMidPt.y)
                End If
            End If
        End Sub

        ''' <summary>
        ''' One overload per connection type; PostSave calls the FlowCnxNode one after a copy.
        ''' </summary>
        Public Shared Sub DestroySerialLists(ByVal cnx As FlowCnxNode)

        End Sub
        Public Shared Sub DestroySerialLists(ByVal cnx As FlowCnxPt)

        End Sub
        Public Shared Sub DestroySerialLists(ByVal cnx As ThermalCnxPartPt)

        End Sub
        Public Shared Sub DestroySerialLists(ByVal cnx As ThermalPipePt)

        End Sub
        Public Shared Sub DestroySerialLists(ByVal cnx As ThermalCnxResPt)

        End Sub

    End Class

    ''' <summary>
    ''' Connection point on a flow port of a placed part. It links to at most one thing through
    ''' either cnxFlowNode or cnxFlowPt, and isToCnxFlowNode says which field counts. Its position
    ''' is cached: XReal and YReal return what setXReal and setYReal stored, so those must run after
    ''' the part's graphic changes.
    ''' </summary>
    <Serializable()> Public Class FlowCnxPt
        Inherits Cnx

        ''' <summary>
        ''' Live links are not written to XML; serialCnx and serialCnxNodeKey are the public fields
        ''' XmlSerializer writes in their place.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> Public cnxFlowNode As FlowCnxNode
        <System.Xml.Serialization.XmlIgnore()> Public cnxFlowPt As FlowCnxPt
        Public serialCnx As SerialCnx
        Public serialCnxNodeKey As Integer
        Public isToCnxFlowNode As Boolean
        ''' <summary>
        ''' When set, this end lies directly on its neighbour: Move drags the neighbour along,
        ''' Delete pulls line ends apart, and deleting such a point that hangs on a node deletes the
        ''' node instead.
        ''' </summary>
        Public isAdjacent As Boolean

        ''' <summary>
        ''' Part and port are cached lookups; only the keys are serialized, so a deserialized point
        ''' starts with both caches empty and fills them on first use.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> Private _part As Part
        <System.Xml.Serialization.XmlIgnore()> Private _port As Port
        Public partKey As String
        Public portKey As String

        ''' <summary>
        ''' Resolved through Util.getSubPartOfModifyingObject, so the first read depends on which
        ''' part or model is being modified at that moment; the result is then kept. Setting a part
        ''' also rewrites partKey, and a Nothing value throws on value.Key.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property part() As Part
            Get
                If _part Is Nothing Then
                    _part = Util.getSubPartOfModifyingObject(partKey)
                End If
                Return _part
            End Get
            Set(ByVal value As Part)
                _part = value
                partKey = value.Key
            End Set
        End Property
        ''' <summary>
        ''' Found through the part type's getPort with portKey converted to Integer; a non-numeric
        ''' portKey throws on CInt.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property port() As Port
            Get
                If _port Is Nothing Then
                    _port = part.DP_Type.getPort(CInt(portKey))
                End If
                Return _port
            End Get
            Set(ByVal value As Port)
                _port = value
                portKey = value.key
            End Set
        End Property

        Private Sub New()

        End Sub
        ''' <summary>
        ''' Sets port before part; the port setter only stores the key, so no lookup through the
        ''' part happens yet.
        ''' </summary>
        Sub New(ByVal port_ As Port, ByVal part_ As Part)
            Me.New()
            Me.port = port_
            Me.part = part_
        End Sub
        ''' <summary>
        ''' Rebuilds a point from saved integer keys: the part is looked up in the object being
        ''' modified and the port through that part's type. Links are not restored here.
        ''' </summary>
        Sub New(ByVal serialCpt As SerialCnx)
            Me.New()
            Me.part = Util.getSubPartOfModifyingObject(serialCpt.partKey)
            Me.port = part.DP_Type.getPort(serialCpt.portKey)

        End Sub

        ''' <summary>
        ''' Computes and caches the drawing x. On an icon the port's percentage is scaled by the
        ''' icon width; rotations that turn the icon sideways read yLocRel instead, and mirrored
        ''' cases measure from the right edge. Example: width 40, xLoc 100, xLocRel 25 gives 110, or
        ''' 130 when mirrored. On a line, the first and second flow points sit exactly on x1 and x2
        ''' and other ports are interpolated. Other graphics keep the old value, which is snapped
        ''' again.
        ''' </summary>
        Public Sub setXReal()
            If TypeOf Me.part.graphicRep Is GraphicalIcon Then
                Dim gRepIcon As GraphicalIcon = DirectCast(Me.part.graphicRep, GraphicalIcon)
                Dim xRotFlip As Boolean = False
                Dim yRotFlip As Boolean = False
                Dim xCnxLoc As Integer = Me.port.xLocRel
                Dim width As Integer = gRepIcon.width
                ' RotateFlipType values not listed, such as RotateNoneFlipNone, use the port
                ' position as it is.
                Select Case Me.part.rotateFlip
                    Case RotateFlipType.Rotate90FlipNone, RotateFlipType.Rotate270FlipX
                        yRotFlip = True
                        xRotFlip = True
                    Case RotateFlipType.Rotate180FlipNone, RotateFlipType.RotateNoneFlipX
                        xRotFlip = True
                    Case RotateFlipType.Rotate270FlipNone, RotateFlipType.Rotate90FlipX
                        yRotFlip = True
                End Select
                If yRotFlip Then xCnxLoc = Me.port.yLocRel
                If xRotFlip Then
                    Me._xReal = CInt(width - width * xCnxLoc * 0.01 + gRepIcon.xLoc)
                Else
                    Me._xReal = CInt(width * xCnxLoc * 0.01 + gRepIcon.xLoc)
                End If
            ElseIf TypeOf Me.part.graphicRep Is GraphicalLine Then
                Dim gRepLine As GraphicalLine = DirectCast(Me.part.graphicRep, GraphicalLine)
                If Me.portKey = Me.part.lstFlowCnxPts(0).portKey Then
                    Dim cnxPt As FlowCnxPt = Me.part.lstFlowCnxPts(0)
                    Dim isAdjacent As Boolean = cnxPt.isAdjacent
                    Me._xReal = gRepLine.x1Loc
                ElseIf Me.portKey = Me.part.lstFlowCnxPts(1).portKey Then
                    Me._xReal = gRepLine.x2Loc
                Else
                    ' Example: x1 0, x2 200, xLocRel 30 gives 60.
                    Me._xReal = CInt(gRepLine.x1Loc + (gRepLine.x2Loc - gRepLine.x1Loc) * Me.port.xLocRel / 100)
                End If
            End If
            Util.snapVal(Me._xReal)
        End Sub
        ''' <summary>
        ''' Counterpart of setXReal for y, scaled by the icon height. Its rotation table differs
        ''' from the x one, and on lines the interpolation also uses xLocRel, the percentage along
        ''' the line.
        ''' </summary>
        Public Sub setYReal()
            If TypeOf Me.part.graphicRep Is GraphicalIcon Then
                Dim gRepIcon As GraphicalIcon = DirectCast(Me.part.graphicRep, GraphicalIcon)
                Dim xRotFlip As Boolean = False
                Dim yRotFlip As Boolean = False
                Dim yCnxLoc As Integer = Me.port.yLocRel
                Dim height As Integer = gRepIcon.height
                ' Here the 90 and 270 degree cases read xLocRel, and the 180 and 270 degree cases
                ' measure from the bottom edge.
                Select Case Me.part.rotateFlip
                    Case RotateFlipType.Rotate90FlipNone, RotateFlipType.Rotate90FlipX
                        yRotFlip = True
                    Case RotateFlipType.Rotate180FlipNone, RotateFlipType.Rotate180FlipX
                        xRotFlip = True
                    Case RotateFlipType.Rotate270FlipNone, RotateFlipType.Rotate270FlipX
                        yRotFlip = True
                        xRotFlip = True
                End Select
                If yRotFlip Then yCnxLoc = Me.port.xLocRel
                If xRotFlip Then
                    Me._yReal = CInt(height - height * yCnxLoc * 0.01 + gRepIcon.yLoc)
                Else
                    Me._yReal = CInt(height * yCnxLoc * 0.01 + gRepIcon.yLoc)
                End If
            ElseIf TypeOf Me.part.graphicRep Is GraphicalLine Then
                Dim gRepLine As GraphicalLine = DirectCast(Me.part.graphicRep, GraphicalLine)
                If Me.portKey = Me.part.lstFlowCnxPts(0).portKey Then
                    Me._yReal = gRepLine.y1Loc
                ElseIf Me.portKey = Me.part.lstFlowCnxPts(1).portKey Then
                    Me._yReal = gRepLine.y2Loc
                Else
                    Me._yReal = CInt(gRepLine.y1Loc + (gRepLine.y2Loc - gRepLine.y1Loc) * Me.port.xLocRel / 100)
                End If
            End If
            Util.snapVal(Me._yReal)
        End Sub

        ''' <summary>
        ''' Cached positions; only setXReal and setYReal write them.
        ''' </summary>
        Private _xReal, _yReal As Integer
        Public Overrides ReadOnly Property XReal() As Integer
            Get
                Return Me._xReal
            End Get
        End Property
        Public Overrides ReadOnly Property YReal() As Integer
            Get
                Return Me._yReal
            End Get
        End Property
        ''' <summary>
        ''' Square of side twice the port radius centred on the point; radius 4 at (100, 50) gives
        ''' (96, 46, 8, 8).
        ''' </summary>
        Public Overrides ReadOnly Property rect() As System.Drawing.Rectangle
            Get
                Dim rad As Integer = GlbApplication.appInfo.portRadius
                Return New Rectangle(XReal - rad, YReal - rad, rad * 2, rad * 2)
            End Get
        End Property
        ''' <summary>
        ''' Drops only the node reference, leaving the node's list and isToCnxFlowNode untouched;
        ''' FlowCnxNode.DeleteConnections uses it while clearing its own side.
        ''' </summary>
        Public Sub Delete_Simple()
            Me.cnxFlowNode = Nothing
        End Sub
        ''' <summary>
        ''' An adjacent point that hangs on a node removes the node, which unlinks every point on
        ''' it. Otherwise the point is unlinked; if it was adjacent, its own line end and any former
        ''' neighbouring flow point are pulled apart before the pruning pass runs over the former
        ''' neighbours, last first. The point object is not taken off its part here.
        ''' </summary>
        Public Sub Delete()
            If Me.isAdjacent AndAlso Me.isToCnxFlowNode AndAlso Me.cnxFlowNode IsNot Nothing Then
                Me.cnxFlowNode.Delete()
            Else
                Dim lstDeleteConnections As List(Of Cnx) = Me.DeleteConnections
                If Me.isAdjacent Then
                    Dim lstFlowCnxsToDisplace As New List(Of FlowCnxPt)
                    lstFlowCnxsToDisplace.Add(Me)
                    For Each deletedCnx As Cnx In lstDeleteConnections
                        If TypeOf deletedCnx Is FlowCnxPt Then
                            lstFlowCnxsToDisplace.Add(DirectCast(deletedCnx, FlowCnxPt))
                        End If
                    Next
                    Me.SeparateFlowCnxsAfterDeletion(lstFlowCnxsToDisplace)
                End If
                For i As Integer = lstDeleteConnections.Count - 1 To 0 Step -1
                    Me.DeleteIfPointlessCnxs(lstDeleteConnections(i))
                Next
            End If
        End Sub
        ''' <summary>
        ''' First deletion pass: clears the link from both sides and returns what was on the other
        ''' end, a node, a point, both or nothing. The node loses this point from flowCnxPts; the
        ''' other point has its cnxFlowPt cleared. isToCnxFlowNode is left as it was.
        ''' </summary>
        Public Function DeleteConnections() As List(Of Cnx)
            Dim lstCnxs As New List(Of Cnx)
            If Me.cnxFlowNode IsNot Nothing Then
                Me.cnxFlowNode.flowCnxPts.Remove(Me)
                lstCnxs.Add(cnxFlowNode)
                Me.cnxFlowNode = Nothing
            End If
            If Me.cnxFlowPt IsNot Nothing Then
                Me.cnxFlowPt.cnxFlowPt = Nothing
                lstCnxs.Add(Me.cnxFlowPt)
                Me.cnxFlowPt = Nothing
            End If
            Return lstCnxs
        End Function
        ''' <summary>
        ''' Copies this point's cached position onto the neighbouring flow line's matching end so
        ''' the two line up. Runs only for an adjacent point-to-point link onto a GraphicalFlow
        ''' part; the end is chosen by reference against the neighbour part's first flow point.
        ''' </summary>
        Public Sub setAdjacentFlowLineValues()
            If Me.isAdjacent AndAlso Not Me.isToCnxFlowNode AndAlso Me.cnxFlowPt IsNot Nothing AndAlso TypeOf Me.cnxFlowPt.part.graphicRep Is GraphicalFlow Then
                Dim gLine As GraphicalFlow = DirectCast(Me.cnxFlowPt.part.graphicRep, GraphicalFlow)
                If Me.cnxFlowPt.part.lstFlowCnxPts(0) Is Me.cnxFlowPt Then
                    gLine.x1Loc = Me.XReal
                    gLine.y1Loc = Me.YReal
                Else
                    gLine.x2Loc = Me.XReal
                    gLine.y2Loc = Me.YReal
                End If
            End If
        End Sub
        ''' <summary>
        ''' Reads only the link field selected by isToCnxFlowNode; a value left in the other field
        ''' does not count.
        ''' </summary>
        Public Function IsConnected() As Boolean
            If Me.isToCnxFlowNode Then
                If Me.cnxFlowNode IsNot Nothing Then Return True
            Else
                If Me.cnxFlowPt IsNot Nothing Then Return True
            End If
            Return False
        End Function
        Public Overrides ReadOnly Property NumberConnections() As Integer
            Get
                If IsConnected() Then Return 1
                Return 0
            End Get
        End Property
        ''' <summary>
        ''' Reports whether the part on the other side of this point is a thermo part. Through a
        ''' node, points on this same part are skipped and the first other part decides: True if
        ''' thermo, False if regular. Directly linked, the neighbouring point's part decides the
        ''' same way. With no deciding neighbour the function ends without a Return and yields
        ''' False. With isToCnxFlowNode set, cnxFlowNode must not be Nothing.
        ''' </summary>
        Public Function IsInThermoLoop() As Boolean
            Dim hasOtherThermoPart As Boolean = False
            Dim hasOtherRegularPart As Boolean = False
            If Me.isToCnxFlowNode Then
                For Each cnxPt As FlowCnxPt In Me.cnxFlowNode.flowCnxPts
                    'check for same part so that element legs that loop back
                    'for thermo will indicate that they are fed.  the reason is that the will have
                    'two adjacent conntctions to the same part
                    If cnxPt.part.GlobalKey <> Me.part.GlobalKey Then
                        If cnxPt.part.IsThermoPart Then
                            hasOtherThermoPart = True
                            Return hasOtherThermoPart
                        ElseIf cnxPt.part.IsRegularPart Then
                            hasOtherRegularPart = True
                            Return hasOtherThermoPart
                        End If
                    End If
                Next
            Else
                If Me.cnxFlowPt IsNot Nothing Then
                    If Me.cnxFlowPt.part.IsThermoPart Then
                        hasOtherThermoPart = True
                        Return hasOtherThermoPart
                    ElseIf Me.cnxFlowPt.part.IsRegularPart Then
                        hasOtherRegularPart = True
                        Return hasOtherThermoPart
                    End If
                End If
            End If
        End Function
    End Class

    ''' <summary>
    ''' Free junction drawn at its own x,y that joins flow points and other nodes. Its links live in
    ''' XML-ignored lists; PreSave hands the node to Model.setLstNodeKeys and
    ''' Model.setLstSerialCnxPts, and the key lists _nodeKeys and _serialCnxPts are what
    ''' serialization keeps of those links.
    ''' </summary>
    <Serializable()> Public Class FlowCnxNode
        Inherits Cnx
        Public x, y As Integer
        <System.Xml.Serialization.XmlIgnore()> Public flowCnxPts As New List(Of FlowCnxPt)
        <System.Xml.Serialization.XmlIgnore()> Public flowCnxNodes As New List(Of FlowCnxNode)
        <System.Xml.Serialization.XmlIgnore()> Public bcCnxPts As New List(Of BCCnxPt) 'nodes are actually only connected to adjacent pts so bcpts adjacent to nodes
        Public _nodeKeys As List(Of Integer) 'adjacent
        Public _serialCnxPts As List(Of SerialCnx)
        Public serialBCCnxPts As List(Of SerialCnx) 'adjacent

        <System.Xml.Serialization.XmlIgnore()> Private _id As Integer
        ''' <summary>
        ''' Written as an XML attribute and held in _id; Copy_BETA overwrites it after copying.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute()> Public Property Key() As Integer
            Get
                Return Me._id
            End Get
            Set(ByVal value As Integer)
                Me._id = value
            End Set
        End Property
        ''' <summary>
        ''' Built like Part.GlobalKey: the keys of the complex parts holding the node, then its Key.
        ''' A node sits beside the parts it joins, so the holders are those of its first point's
        ''' part; a node without points gives its Key.
        ''' </summary>
        Public ReadOnly Property GlobalKey() As String
            Get
                ' Example: if getParentPartKey returns "3.7" for the first point's part and Key is
                ' 12, the result is "3.7.12"; an empty parent key gives "12".
                If flowCnxPts.Count > 0 AndAlso flowCnxPts(0).part IsNot Nothing Then
                    Dim prt As Part = flowCnxPts(0).part
                    Dim retStr As String = prt.getParentPartKey(prt)
                    If retStr <> "" Then Return retStr & "." & Key
                End If
                Return CStr(Key)
            End Get
        End Property

        Public Sub New()

        End Sub
        ''' <summary>
        ''' Creates a free node at a given position and registers it: with no part being modified it
        ''' takes the model's next node id and joins the model, otherwise the modifying part's. The
        ''' node starts with no links.
        ''' </summary>
        Public Sub New(ByVal x_ As Integer, ByVal y_ As Integer)
            Me.x = x_
            Me.y = y_
            If GlbMain.ModifyingPart Is Nothing Then
                Me.Key = GlbMain.ModifyingModel.nextNodeID
                GlbMain.ModifyingModel.addNode(Me)
            Else
                Me.Key = GlbMain.ModifyingPart.nextNodeID
                GlbMain.ModifyingPart.AddNode(Me)
            End If
        End Sub
        ''' <summary>
        ''' Splits an existing link by inserting a node at its midpoint. If the point hung on a
        ''' node, the new node sits halfway between them, the point moves to it and the two nodes
        ''' link both ways. Example: point (100, 40), old node (140, 60) gives a node at (120, 50).
        ''' If the point was joined straight to another point, both points now hang on the new node;
        ''' their cnxFlowPt fields are left, but IsConnected ignores them once isToCnxFlowNode is
        ''' set. With no existing link the node is neither keyed nor registered.
        ''' </summary>
        Public Sub New(ByVal cnxpt_ As FlowCnxPt)
            If cnxpt_.isToCnxFlowNode Then
                If cnxpt_.cnxFlowNode IsNot Nothing Then
                    Me.x = CInt((cnxpt_.XReal + cnxpt_.cnxFlowNode.XReal) / 2)
                    Me.y = CInt((cnxpt_.YReal + cnxpt_.cnxFlowNode.YReal) / 2)
                    cnxpt_.cnxFlowNode.flowCnxNodes.Add(Me)
                    cnxpt_.cnxFlowNode.flowCnxPts.Remove(cnxpt_)
                    flowCnxNodes.Add(cnxpt_.cnxFlowNode)
                    cnxpt_.cnxFlowNode = Me
                    cnxpt_.isToCnxFlowNode = True
                    flowCnxPts.Add(cnxpt_)
                    If GlbMain.ModifyingPart Is Nothing Then
                        Me.Key = GlbMain.ModifyingModel.nextNodeID
                        GlbMain.ModifyingModel.addNode(Me)
                    Else
                        Me.Key = GlbMain.ModifyingPart.nextNodeID
                        GlbMain.ModifyingPart.AddNode(Me)
                    End If
                End If
            Else
                If cnxpt_.cnxFlowPt IsNot Nothing Then
                    Me.x = CInt((cnxpt_.XReal + cnxpt_.cnxFlowPt.XReal) / 2)
                    Me.y = CInt((cnxpt_.YReal + cnxpt_.cnxFlowPt.YReal) / 2)

                    Dim fPt As FlowCnxPt = cnxpt_.cnxFlowPt

                    cnxpt_.isToCnxFlowNode = True
                    cnxpt_.cnxFlowNode = Me
                    fPt.isToCnxFlowNode = True
                    fPt.cnxFlowNode = Me
                    Me.flowCnxPts.Add(cnxpt_)
                    Me.flowCnxPts.Add(fPt)
                    If GlbMain.ModifyingPart Is Nothing Then
                        Me.Key = GlbMain.ModifyingModel.nextNodeID
                        GlbMain.ModifyingModel.addNode(Me)
                    Else
                        Me.Key = GlbMain.ModifyingPart.nextNodeID
                        GlbMain.ModifyingPart.AddNode(Me)
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' A node's position is its own x,y, snapped whenever Move changes them.
        ''' </summary>
        Public Overrides ReadOnly Property XReal() As Integer
            Get
                Return Me.x
            End Get
        End Property
        Public Overrides ReadOnly Property YReal() As Integer
            Get
                Return Me.y
            End Get
        End Property
        Public Overrides ReadOnly Property rect() As System.Drawing.Rectangle
            Get
                Dim rad As Integer = GlbApplication.appInfo.portRadius
                Return New Rectangle(XReal - rad, YReal - rad, rad * 2, rad * 2)
            End Get
        End Property
        ''' <summary>
        ''' Unregisters from the model or modifying part, notes which points were adjacent, unlinks
        ''' everything and prunes former neighbours: points left with no link are deleted, and
        ''' neighbouring nodes left with one link go too, so a chain can collapse. Finally the
        ''' adjacent line ends are pulled apart.
        ''' </summary>
        Public Overloads Sub Delete()
            If GlbMain.ModifyingPart Is Nothing Then
                GlbMain.ModifyingModel.removeNode(Me)
            Else
                GlbMain.ModifyingPart.RemoveNode(Me)
            End If
            ' Collected before unlinking; this list drives the line separation after pruning.
            Dim adjacentCnxs As New List(Of FlowCnxPt)
            For Each cnxPt As FlowCnxPt In Me.flowCnxPts
                If cnxPt.isAdjacent Then
                    adjacentCnxs.Add(cnxPt)
                End If
            Next

            Dim lstDeletedCnxs As List(Of Cnx) = Me.DeleteConnections
            For i As Integer = lstDeletedCnxs.Count - 1 To 0 Step -1
                Me.DeleteIfPointlessCnxs(lstDeletedCnxs(i))
            Next
            Me.SeparateFlowCnxsAfterDeletion(adjacentCnxs)
        End Sub
        ''' <summary>
        ''' Unlinks both sides: other nodes drop this node from their lists and each point loses its
        ''' node reference. The returned list holds every former neighbour; this node's own lists
        ''' are left filled.
        ''' </summary>
        Public Function DeleteConnections() As List(Of Cnx)
            Dim lstCnxs As New List(Of Cnx)
            For Each flowNode As FlowCnxNode In Me.flowCnxNodes
                lstCnxs.Add(flowNode)
                flowNode.flowCnxNodes.Remove(Me)
            Next
            For Each fCnxpt As FlowCnxPt In Me.flowCnxPts
                lstCnxs.Add(fCnxpt)
                fCnxpt.Delete_Simple()
                fCnxpt.cnxFlowNode = Nothing
            Next
            Return lstCnxs
        End Function

        ''' <summary>
        ''' Copies the node through an XML round trip. PreSave fills the key lists first so links
        ''' travel as keys, unless the caller says it already did; PostSave runs afterwards, the
        ''' part being modified at the start is put back, and the copy gets key_ as its Key.
        ''' </summary>
        Public Function Copy_BETA(ByVal key_ As Integer, Optional ByVal PreSavedAlready As Boolean = False) As FlowCnxNode
            If Not PreSavedAlready Then Me.PreSave()
            Dim cpHostObject As Part = GlbMain.ModifyingPart
            Dim cpObject As FlowCnxNode = Me.Copy_Helper
            Me.PostSave()
            Util.SetModifyingObject(cpHostObject)
            cpObject.Key = key_
            Return cpObject
        End Function
        Public Sub PreSave()
            Model.setLstNodeKeys(Me)
            Model.setLstSerialCnxPts(Me)
        End Sub
        Public Sub PostSave()
            Cnx.DestroySerialLists(Me)
        End Sub
        Public Function Copy_Helper() As FlowCnxNode
            ' XmlSerializer copies only public, non-ignored members: x, y, Key and the key lists.
            ' The copy's link lists come from the field initializers, so they start empty.
            ' Deserialize returns Object, converted on assignment.
            Dim ser_ As New System.Xml.Serialization.XmlSerializer(GetType(FlowCnxNode))
            Dim stream As New System.IO.MemoryStream()
            ser_.Serialize(stream, Me)
            stream.Seek(0, System.IO.SeekOrigin.Begin)
            Dim serObj As New System.Xml.Serialization.XmlSerializer(GetType(FlowCnxNode))
            Dim cpNode As FlowCnxNode = serObj.Deserialize(stream)
            Return cpNode
        End Function

        ''' <summary>
        ''' Counts points and nodes only; bcCnxPts are not included, so a node holding only boundary
        ''' points counts as 0.
        ''' </summary>
        Public Overrides ReadOnly Property NumberConnections() As Integer
            Get
                Return Me.flowCnxPts.Count + Me.flowCnxNodes.Count
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Point on a port of a placed part tied to one other connection through cnxPt. Unlike
    ''' FlowCnxPt it computes its position on each read instead of caching, and on a line every
    ''' port, ends included, is interpolated by xLocRel.
    ''' </summary>
    <Serializable()> Public Class BCCnxPt
        Inherits Cnx
        <System.Xml.Serialization.XmlIgnore()> Public cnxPt As Cnx 'this will be a FlowCnxPt, ThermalCnxPartPt or a ThermalPipePt
        Public serialCnx As SerialCnx
        Public nodeKey As Integer 'this will signify if the cnx pt is a node instead.  (this will be nothing if the cnx pt is another cnx pt and not a node)
        <System.Xml.Serialization.XmlIgnore()> Private _part As Part
        <System.Xml.Serialization.XmlIgnore()> Private _port As Port
        Public partKey As String
        Public portKey As String
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property part() As Part
            Get
                If _part Is Nothing Then
                    _part = Util.getSubPartOfModifyingObject(partKey)
                End If
                Return _part
            End Get
            Set(ByVal value As Part)
                _part = value
                partKey = value.Key
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property port() As Port
            Get
                If _port Is Nothing Then
                    _port = part.DP_Type.getPort(CInt(portKey))
                End If
                Return _port
            End Get
            Set(ByVal value As Port)
                _port = value
                portKey = value.key
            End Set
        End Property

        Private Sub New()

        End Sub
        Sub New(ByVal port_ As Port, ByVal part_ As Part)
            Me.New()
            Me.port = port_
            Me.part = part_
        End Sub
        Sub New(ByVal serialCpt As SerialCnx)
            Me.New()
            Me.part = Util.getSubPartOfModifyingObject(serialCpt.partKey)
            Me.port = part.DP_Type.getPort(serialCpt.portKey)

        End Sub

        ''' <summary>
        ''' Same icon mapping as FlowCnxPt.setXReal, recomputed on every read. A part whose graphic
        ''' is neither an icon nor a line yields 0 before snapping.
        ''' </summary>
        Public Overrides ReadOnly Property XReal() As Integer
            Get
                Dim val As Integer
                If TypeOf Me.part.graphicRep Is GraphicalIcon Then
                    Dim gRepIcon As GraphicalIcon = DirectCast(Me.part.graphicRep, GraphicalIcon)
                    Dim xRotFlip As Boolean = False
                    Dim yRotFlip As Boolean = False
                    Dim xCnxLoc As Integer = Me.port.xLocRel
                    Dim width As Integer = gRepIcon.width
                    Select Case Me.part.rotateFlip
                        Case RotateFlipType.Rotate90FlipNone, RotateFlipType.Rotate270FlipX
                            yRotFlip = True
                            xRotFlip = True
                        Case RotateFlipType.Rotate180FlipNone, RotateFlipType.RotateNoneFlipX
                            xRotFlip = True
                        Case RotateFlipType.Rotate270FlipNone, RotateFlipType.Rotate90FlipX
                            yRotFlip = True
                    End Select
                    If yRotFlip Then xCnxLoc = Me.port.yLocRel
                    If xRotFlip Then
                        val = CInt(width - width * xCnxLoc * 0.01 + gRepIcon.xLoc)
                    Else
                        val = CInt(width * xCnxLoc * 0.01 + gRepIcon.xLoc)
                    End If
                ElseIf TypeOf Me.part.graphicRep Is GraphicalLine Then
                    Dim gRepLine As GraphicalLine = DirectCast(Me.part.graphicRep, GraphicalLine)
                    val = CInt(gRepLine.x1Loc + (gRepLine.x2Loc - gRepLine.x1Loc) * Me.port.xLocRel / 100)
                End If
                Util.snapVal(val)
                Return val
            End Get
        End Property
        ''' <summary>
        ''' Same mapping as FlowCnxPt.setYReal, without caching.
        ''' </summary>
        Public Overrides ReadOnly Property YReal() As Integer
            Get
                Dim val As Integer
                If TypeOf Me.part.graphicRep Is GraphicalIcon Then
                    Dim gRepIcon As GraphicalIcon = DirectCast(Me.part.graphicRep, GraphicalIcon)
                    Dim xRotFlip As Boolean = False
                    Dim yRotFlip As Boolean = False
                    Dim yCnxLoc As Integer = Me.port.yLocRel
                    Dim height As Integer = gRepIcon.height
                    Select Case Me.part.rotateFlip
                        Case RotateFlipType.Rotate90FlipNone, RotateFlipType.Rotate90FlipX
                            yRotFlip = True
                        Case RotateFlipType.Rotate180FlipNone, RotateFlipType.Rotate180FlipX
                            xRotFlip = True
                        Case RotateFlipType.Rotate270FlipNone, RotateFlipType.Rotate270FlipX
                            yRotFlip = True
                            xRotFlip = True
                    End Select
                    If yRotFlip Then yCnxLoc = Me.port.xLocRel
                    If xRotFlip Then
                        val = CInt(height - height * yCnxLoc * 0.01 + gRepIcon.yLoc)
                    Else
                        val = CInt(height * yCnxLoc * 0.01 + gRepIcon.yLoc)
                    End If
                ElseIf TypeOf Me.part.graphicRep Is GraphicalLine Then
                    Dim gRepLine As GraphicalLine = DirectCast(Me.part.graphicRep, GraphicalLine)
                    val = CInt(gRepLine.y1Loc + (gRepLine.y2Loc - gRepLine.y1Loc) * Me.port.xLocRel / 100)
                End If
                Util.snapVal(val)
                Return val
            End Get
        End Property
        Public Overrides ReadOnly Property rect() As System.Drawing.Rectangle
            Get
                Dim rad As Integer = GlbApplication.appInfo.portRadius
                Return New Rectangle(XReal - rad, YReal - rad, rad * 2, rad * 2)
            End Get
        End Property
        Public Sub Delete_Simple()
            Me.cnxPt = Nothing
        End Sub
        ''' <summary>
        ''' The former target then goes through the pruning pass, so a node with a single link or a
        ''' flow point with none is deleted as well.
        ''' </summary>
        Public Sub Delete()
            Dim delCnxs As List(Of Cnx) = Me.DeleteConnections
            For i As Integer = delCnxs.Count - 1 To 0 Step -1
                Me.DeleteIfPointlessCnxs(delCnxs(i))
            Next

        End Sub
        ''' <summary>
        ''' The back reference is removed from whichever list the target type keeps; a FlowCnxPt
        ''' target has no such list here and is only returned.
        ''' </summary>
        Public Function DeleteConnections() As List(Of Cnx)
            Dim lstCnxs As New List(Of Cnx)
            If Me.cnxPt IsNot Nothing Then
                If TypeOf cnxPt Is FlowCnxNode Then
                    Dim fNode As FlowCnxNode = DirectCast(cnxPt, FlowCnxNode)
                    fNode.bcCnxPts.Remove(Me)
                ElseIf TypeOf cnxPt Is ThermalCnxPartPt Then
                    Dim ThCnxPt As ThermalCnxPartPt = DirectCast(cnxPt, ThermalCnxPartPt)
                    ThCnxPt.bcCnxPts.Remove(Me)
                ElseIf TypeOf cnxPt Is ThermalPipePt Then
                    Dim tpn As ThermalPipePt = DirectCast(cnxPt, ThermalPipePt)
                    tpn.bcCnxPts.Remove(Me)
                End If
                lstCnxs.Add(cnxPt)
                Me.cnxPt = Nothing
            End If
            Return lstCnxs
        End Function

        Public Overrides ReadOnly Property NumberConnections() As Integer
            Get
                If Me.cnxPt IsNot Nothing Then Return 1
                Return 0
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Thermal port point on a placed part, joined to any number of resistor end points and
    ''' boundary points. Its position is computed on each read with the same icon and line mapping
    ''' as BCCnxPt.
    ''' </summary>
    <Serializable()> Public Class ThermalCnxPartPt
        Inherits Cnx
        <System.Xml.Serialization.XmlIgnore()> Public thermalCnxResPts As New List(Of ThermalCnxResPt)
        <System.Xml.Serialization.XmlIgnore()> Public bcCnxPts As New List(Of BCCnxPt) 'thermal parts cannot have bc cnx pts adjacent to them so only bc cnx pts adjacent to resistors attached
        ''' <summary>
        ''' Saved key lists standing in for the two XML-ignored link lists above.
        ''' </summary>
        Public serialThermResPts As List(Of SerialCnx)
        Public serialBCCnxPts As List(Of SerialCnx)

        <System.Xml.Serialization.XmlIgnore()> Private _part As Part
        <System.Xml.Serialization.XmlIgnore()> Private _port As Port
        Public partKey As String
        Public portKey As String
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property part() As Part
            Get
                If _part Is Nothing Then
                    _part = Util.getSubPartOfModifyingObject(partKey)
                End If
                Return _part
            End Get
            Set(ByVal value As Part)
                _part = value
                partKey = value.Key
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property port() As Port
            Get
                If _port Is Nothing Then
                    _port = part.DP_Type.getPort(CInt(portKey))
                End If
                Return _port
            End Get
            Set(ByVal value As Port)
                _port = value
                portKey = value.key
            End Set
        End Property

        Public Sub New()

        End Sub
        Public Sub New(ByVal port_ As Port, ByVal part_ As Part)
            Me.port = port_
            Me.part = part_
        End Sub

        Public Overrides ReadOnly Property XReal() As Integer
            Get
                Dim val As Integer
                If TypeOf Me.part.graphicRep Is GraphicalIcon Then
                    Dim gRepIcon As GraphicalIcon = DirectCast(Me.part.graphicRep, GraphicalIcon)
                    Dim xRotFlip As Boolean = False
                    Dim yRotFlip As Boolean = False
                    Dim xCnxLoc As Integer = Me.port.xLocRel
                    Dim width As Integer = gRepIcon.width
                    Select Case Me.part.rotateFlip
                        Case RotateFlipType.Rotate90FlipNone, RotateFlipType.Rotate270FlipX
                            yRotFlip = True
                            xRotFlip = True
                        Case RotateFlipType.Rotate180FlipNone, RotateFlipType.RotateNoneFlipX
                            xRotFlip = True
                        Case RotateFlipType.Rotate270FlipNone, RotateFlipType.Rotate90FlipX
                            yRotFlip = True
                    End Select
                    If yRotFlip Then xCnxLoc = Me.port.yLocRel
                    If xRotFlip Then
                        val = CInt(width - width * xCnxLoc * 0.01 + gRepIcon.xLoc)
                    Else
                        val = CInt(width * xCnxLoc * 0.01 + gRepIcon.xLoc)
                    End If
                ElseIf TypeOf Me.part.graphicRep Is GraphicalLine Then
                    Dim gRepLine As GraphicalLine = DirectCast(Me.part.graphicRep, GraphicalLine)
                    val = CInt(gRepLine.x1Loc + (gRepLine.x2Loc - gRepLine.x1Loc) * Me.port.xLocRel / 100)
                End If
                Util.snapVal(val)
                Return val
            End Get
        End Property
        Public Overrides ReadOnly Property YReal() As Integer
            Get
                Dim val As Integer
                If TypeOf Me.part.graphicRep Is GraphicalIcon Then
                    Dim gRepIcon As GraphicalIcon = DirectCast(Me.part.graphicRep, GraphicalIcon)
                    Dim xRotFlip As Boolean = False
                    Dim yRotFlip As Boolean = False
                    Dim yCnxLoc As Integer = Me.port.yLocRel
                    Dim height As Integer = gRepIcon.height
                    Select Case Me.part.rotateFlip
                        Case RotateFlipType.Rotate90FlipNone, RotateFlipType.Rotate90FlipX
                            yRotFlip = True
                        Case RotateFlipType.Rotate180FlipNone, RotateFlipType.Rotate180FlipX
                            xRotFlip = True
                        Case RotateFlipType.Rotate270FlipNone, RotateFlipType.Rotate270FlipX
                            yRotFlip = True
                            xRotFlip = True
                    End Select
                    If yRotFlip Then yCnxLoc = Me.port.xLocRel
                    If xRotFlip Then
                        val = CInt(height - height * yCnxLoc * 0.01 + gRepIcon.yLoc)
                    Else
                        val = CInt(height * yCnxLoc * 0.01 + gRepIcon.yLoc)
                    End If
                ElseIf TypeOf Me.part.graphicRep Is GraphicalLine Then
                    Dim gRepLine As GraphicalLine = DirectCast(Me.part.graphicRep, GraphicalLine)
                    val = CInt(gRepLine.y1Loc + (gRepLine.y2Loc - gRepLine.y1Loc) * Me.port.xLocRel / 100)
                End If
                Util.snapVal(val)
                Return val
            End Get
        End Property
        Public Overrides ReadOnly Property rect() As System.Drawing.Rectangle
            Get
                Dim rad As Integer = GlbApplication.appInfo.portRadius
                Return New Rectangle(XReal - rad, YReal - rad, rad * 2, rad * 2)
            End Get
        End Property
        ''' <summary>
        ''' Clears the resistor list without touching the resistor points' back references.
        ''' </summary>
        Public Sub Delete_Simple()
            Me.thermalCnxResPts.Clear()
        End Sub
        ''' <summary>
        ''' The resistor end points from DeleteConnections match no branch of DeleteIfPointlessCnxs,
        ''' so the pass leaves them; the list is cleared afterwards because DeleteConnections does
        ''' not remove entries.
        ''' </summary>
        Public Sub Delete()
            Dim delCnxs As List(Of Cnx) = Me.DeleteConnections
            For i As Integer = delCnxs.Count - 1 To 0 Step -1
                Me.DeleteIfPointlessCnxs(delCnxs(i))
            Next

            Me.thermalCnxResPts.Clear()

        End Sub
        Public Function DeleteConnections() As List(Of Cnx)
            Dim lstCnxs As New List(Of Cnx)
            For Each cnxPt As ThermalCnxResPt In Me.thermalCnxResPts
                lstCnxs.Add(cnxPt)
                cnxPt.thermCnxPartPt = Nothing
            Next
            Return lstCnxs
        End Function

        ''' <summary>
        ''' Boundary points are not counted, so the pruning pass deletes a part point left with a
        ''' single resistor.
        ''' </summary>
        Public Overrides ReadOnly Property NumberConnections() As Integer
            Get
                Return Me.thermalCnxResPts.Count
            End Get
        End Property

    End Class

    ''' <summary>
    ''' One end of a thermal resistor. Once linked it takes its position from the part point or pipe
    ''' point it is attached to; unlinked, it falls back on its own port on the resistor part.
    ''' </summary>
    <Serializable()> Public Class ThermalCnxResPt
        Inherits Cnx
        <System.Xml.Serialization.XmlIgnore()> Public thermPipeNode As ThermalPipePt
        <System.Xml.Serialization.XmlIgnore()> Public thermCnxPartPt As ThermalCnxPartPt 'should query the part for part cnx points.  no need to set the part on the cnx or the cnx node

        ''' <summary>
        ''' Selects which of thermPipeNode and thermCnxPartPt counts for position, IsConnected and
        ''' Delete.
        ''' </summary>
        Public isThermPipeNode As Boolean
        ''' <summary>
        ''' Saved counterparts of the two XML-ignored links.
        ''' </summary>
        Public serialTPN As SerialCnx
        Public serialTCP As SerialCnx
        <System.Xml.Serialization.XmlIgnore()> Private _parentPart As Part
        <System.Xml.Serialization.XmlIgnore()> Private _parentPartPort As Port
        Public partKey As String 'res part is a line therefore constant and one portkey will exist
        Public portKey As String 'the port
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property part() As Part
            Get
                If _parentPart Is Nothing Then
                    _parentPart = Util.getSubPartOfModifyingObject(partKey)
                End If
                Return _parentPart
            End Get
            Set(ByVal value As Part)
                _parentPart = value
                partKey = value.Key
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property port() As Port
            Get
                If _parentPartPort Is Nothing Then
                    _parentPartPort = part.DP_Type.getPort(CInt(portKey))
                End If
                Return _parentPartPort
            End Get
            Set(ByVal value As Port)
                _parentPartPort = value
                portKey = value.key
            End Set
        End Property

        Public Sub New()

        End Sub

        Public Sub New(ByVal port_ As Port, ByVal part_ As Part)
            Me.port = port_
            Me.part = part_
            Dim cnxX As Integer, cnxY As Integer
            If TypeOf Me.part.graphicRep Is GraphicalIcon Then
                Dim gfIcon As GraphicalIcon = DirectCast(Me.part.graphicRep, GraphicalIcon)
                cnxX = CInt(gfIcon.xLoc + (gfIcon.width / 2))
                cnxY = CInt(gfIcon.yLoc + (gfIcon.height / 2))
            ElseIf TypeOf Me.part.graphicRep Is GraphicalLine Then
                Dim gfLine As GraphicalLine = DirectCast(Me.part.graphicRep, GraphicalLine)
                cnxX = CInt((gfLine.x1Loc + gfLine.x2Loc) / 2)
                cnxY = CInt((gfLine.y1Loc + gfLine.y2Loc) / 2)
            End If

        End Sub

        ''' <summary>
        ''' Unlinked fallback: a percentage of the icon width without rotation handling, or
        ''' interpolation along a line. This result is not snapped, unlike the other point types.
        ''' </summary>
        Public Overrides ReadOnly Property XReal() As Integer
            Get
                If Me.isThermPipeNode = False AndAlso Me.thermCnxPartPt IsNot Nothing Then
                    Return Me.thermCnxPartPt.XReal
                ElseIf Me.isThermPipeNode = True AndAlso Me.thermPipeNode IsNot Nothing Then
                    Return Me.thermPipeNode.XReal
                End If
                Dim val As Integer
                If TypeOf Me.part.graphicRep Is GraphicalIcon Then
                    Dim gRepIcon As GraphicalIcon = DirectCast(Me.part.graphicRep, GraphicalIcon)
                    val = CInt(gRepIcon.width * Me.port.xLocRel / 100 + gRepIcon.xLoc)
                ElseIf TypeOf Me.part.graphicRep Is GraphicalLine Then
                    Dim gRepLine As GraphicalLine = DirectCast(Me.part.graphicRep, GraphicalLine)
                    val = CInt(gRepLine.x1Loc + (gRepLine.x2Loc - gRepLine.x1Loc) * Me.port.xLocRel / 100)
                End If
                Return val
            End Get
        End Property
        ''' <summary>
        ''' Same order as XReal: the linked point's y, else the port's own position.
        ''' </summary>
        Public Overrides ReadOnly Property YReal() As Integer
            Get
                If Me.isThermPipeNode = False AndAlso Me.thermCnxPartPt IsNot Nothing Then
                    Return Me.thermCnxPartPt.YReal
                ElseIf Me.isThermPipeNode = True AndAlso Me.thermPipeNode IsNot Nothing Then
                    Return Me.thermPipeNode.YReal
                End If
                Dim val As Integer
                If TypeOf Me.part.graphicRep Is GraphicalIcon Then
                    Dim gRepIcon As GraphicalIcon = DirectCast(Me.part.graphicRep, GraphicalIcon)

                    val = CInt(gRepIcon.height * Me.port.yLocRel / 100 + gRepIcon.yLoc)

                ElseIf TypeOf Me.part.graphicRep Is GraphicalLine Then
                    Dim gRepLine As GraphicalLine = DirectCast(Me.part.graphicRep, GraphicalLine)
                    val = CInt(gRepLine.y1Loc + (gRepLine.y2Loc - gRepLine.y1Loc) * Me.port.xLocRel / 100)
                End If
                Return val
            End Get
        End Property
        Public Overrides ReadOnly Property rect() As System.Drawing.Rectangle
            Get
                Dim rad As Integer = GlbApplication.appInfo.portRadius
                Return New Rectangle(XReal - rad, YReal - rad, rad * 2, rad * 2)
            End Get
        End Property
        ''' <summary>
        ''' Removes this point from the linked side's list and clears that reference; only the side
        ''' chosen by isThermPipeNode is touched.
        ''' </summary>
        Public Sub Delete()
            If Me.isThermPipeNode Then
                If Me.thermPipeNode IsNot Nothing Then
                    For Each cpt As ThermalCnxResPt In Me.thermPipeNode.thermalCnxResPts
                    Next
                    Me.thermPipeNode.thermalCnxResPts.Remove(Me)
                    Me.thermPipeNode = Nothing
                End If
            Else
                If Me.thermCnxPartPt IsNot Nothing Then
                    Me.thermCnxPartPt.thermalCnxResPts.Remove(Me)
                    Me.thermCnxPartPt = Nothing
                End If
            End If
        End Sub
        Public Function IsConnected() As Boolean
            If Me.isThermPipeNode Then
                If Me.thermPipeNode IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            Else
                If Me.thermCnxPartPt IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End If
        End Function
        ''' <summary>
        ''' One or zero, read from the link chosen by isThermPipeNode.
        ''' </summary>
        Public Overrides ReadOnly Property NumberConnections() As Integer
            Get
                If IsConnected() Then Return 1
                Return 0
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handle at the middle of a resistor. It follows the midpoint of the resistor's ends until
    ''' Move pins it, after which it keeps its own x,y. parentPart's graphic must be a
    ''' GraphicalResist, or res throws InvalidCastException.
    ''' </summary>
    <Serializable()> Public Class ThermalResMidPt
        Inherits Cnx
        Public x, y As Integer
        Public isUserMoved As Boolean
        <System.Xml.Serialization.XmlIgnore()> Public parentPart As Part
        ReadOnly Property res() As GraphicalResist
            Get
                Return DirectCast(Me.parentPart.graphicRep, GraphicalResist)
            End Get
        End Property

        ''' <summary>
        ''' Fixed 6-by-6 box around the point, not sized by the port radius.
        ''' </summary>
        Public Overrides ReadOnly Property rect() As System.Drawing.Rectangle
            Get
                Return New Rectangle(XReal - 3, YReal - 3, 6, 6)
            End Get
        End Property
        Public Overrides ReadOnly Property XReal() As Integer
            Get
                If Me.isUserMoved Then
                    Return Me.x
                Else
                    ' Example: ends at x 40 and 90 give 65; for 40 and 91, CInt(65.5) rounds to
                    ' the even 66.
                    Return CInt((res.x1Loc + res.x2Loc) / 2)
                End If

            End Get
        End Property
        Public Overrides ReadOnly Property YReal() As Integer
            Get
                If Me.isUserMoved Then
                    Return Me.y
                Else
                    Return CInt((res.y1Loc + res.y2Loc) / 2)
                End If
            End Get
        End Property

        Public Sub New()

        End Sub
        ''' <summary>
        ''' Unpins the handle, then deletes the whole resistor part.
        ''' </summary>
        Public Sub Delete()
            Me.isUserMoved = False
            Me.parentPart.Delete()
        End Sub
        Public Overrides ReadOnly Property NumberConnections() As Integer
            Get
                Return 0 'resistors always connect to something so no need to check
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Thermal point placed along a flow pipe part. Until the user moves one, points are spread
    ''' along the line by their port's xLocRel; moved points keep their own x,y and the unmoved ones
    ''' between them are stretched to fit.
    ''' </summary>
    <Serializable()> Public Class ThermalPipePt
        Inherits Cnx 'this xml cannot be serialized because of the recursive referencing of objects.
        <System.Xml.Serialization.XmlIgnore()> Public thermalCnxResPts As New List(Of ThermalCnxResPt)
        <System.Xml.Serialization.XmlIgnore()> Public bcCnxPts As New List(Of BCCnxPt)
        Public isUserMoved As Boolean
        Public x, y As Integer
        Public serialThermCnxResPts As List(Of SerialCnx)
        Public serialBCCnxPts As List(Of SerialCnx)

        <System.Xml.Serialization.XmlIgnore()> Private _part As Part
        <System.Xml.Serialization.XmlIgnore()> Private _port As Port
        Public partKey As String
        Public portKey As String
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property part() As Part
            Get
                If _part Is Nothing Then
                    _part = Util.getSubPartOfModifyingObject(partKey)
                End If
                Return _part
            End Get
            Set(ByVal value As Part)
                _part = value
                partKey = value.Key
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property port() As Port
            Get
                If _port Is Nothing Then
                    _port = part.DP_Type.getPort(CInt(portKey))
                End If
                Return _port
            End Get
            Set(ByVal value As Port)
                _port = value
                portKey = value.key
            End Set
        End Property

        Public Overrides ReadOnly Property rect() As System.Drawing.Rectangle
            Get
                Dim rad As Integer = GlbApplication.appInfo.portRadius
                Return New Rectangle(XReal - rad, YReal - rad, rad * 2, rad * 2)
            End Get
        End Property

        ''' <summary>
        ''' With fewer than two pipe points, plain interpolation along the line. Otherwise the point
        ''' lies between the nearest user-moved points before and after it in the list, or the line
        ''' ends counted as 0 and 100. Example: line x 0 to 400, points at 25, 50, 75 with the 50
        ''' point moved to x 300: the 25 point gives 0 + 300*25/50 = 150, the 75 point 300 +
        ''' 100*25/50 = 350. Graphics other than GraphicalFlow give 0.
        ''' </summary>
        Public Overrides ReadOnly Property XReal() As Integer
            Get
                If Me.isUserMoved Then
                    Return Me.x
                Else
                    Dim val As Integer

                    If TypeOf Me.part.graphicRep Is GraphicalFlow Then
                        Dim gFlow As GraphicalFlow = DirectCast(Me.part.graphicRep, GraphicalFlow)
                        If Me.part.lstThermPipePts.Count < 2 Then
                            Dim cnxLoc As Integer = CInt(gFlow.x1Loc + (gFlow.x2Loc - gFlow.x1Loc) * Me.port.xLocRel / 100)
                            val = cnxLoc
                        Else
                            ' The neighbour search follows list order, so results only rise
                            ' steadily along the pipe when the points are stored by increasing
                            ' xLocRel, the order Port.CompareTo gives.
                            Dim ind As Integer = Me.part.lstThermPipePts.IndexOf(Me)
                            'look for the last prior prt that was user added
                            Dim x1 As Integer = gFlow.x1Loc
                            Dim x1rel As Integer = 0
                            For j As Integer = ind - 1 To 0 Step -1
                                If Me.part.lstThermPipePts(j).isUserMoved Then
                                    x1 = Me.part.lstThermPipePts(j).x
                                    x1rel = Me.part.lstThermPipePts(j).port.xLocRel
                                    Exit For
                                End If
                            Next
                            'now find the first following cp that was user moved
                            Dim x2 As Integer = gFlow.x2Loc
                            Dim x2rel As Integer = 100
                            For j As Integer = ind + 1 To Me.part.lstThermPipePts.Count - 1
                                If Me.part.lstThermPipePts(j).isUserMoved Then
                                    x2 = Me.part.lstThermPipePts(j).x
                                    x2rel = Me.part.lstThermPipePts(j).port.xLocRel
                                    Exit For
                                End If
                            Next
                            val = CInt(x1 + (x2 - x1) * (Me.port.xLocRel - x1rel) / (x2rel - x1rel))
                        End If

                    End If

                    Return val

                End If
            End Get
        End Property
        ''' <summary>
        ''' Same piecewise interpolation as XReal on the y coordinates, still using xLocRel as the
        ''' position along the pipe.
        ''' </summary>
        Public Overrides ReadOnly Property YReal() As Integer
            Get
                If Me.isUserMoved Then
                    Return Me.y
                Else
                    Dim val As Integer
                    If TypeOf Me.part.graphicRep Is GraphicalFlow Then
                        Dim gFlow As GraphicalFlow = DirectCast(Me.part.graphicRep, GraphicalFlow)
                        If Me.part.lstThermPipePts.Count < 2 Then
                            val = CInt(gFlow.y1Loc + (gFlow.y2Loc - gFlow.y1Loc) * Me.port.xLocRel / 100)
                        Else
                            Dim ind As Integer = Me.part.lstThermPipePts.IndexOf(Me)
                            'look for the last prior prt that was user added
                            Dim y1 As Integer = gFlow.y1Loc
                            Dim y1rel As Integer = 0
                            For j As Integer = ind - 1 To 0 Step -1
                                If Me.part.lstThermPipePts(j).isUserMoved Then
                                    y1 = Me.part.lstThermPipePts(j).y
                                    y1rel = Me.part.lstThermPipePts(j).port.xLocRel
                                    Exit For
                                End If
                            Next
                            'now find the first following cp that was user moved
                            Dim y2 As Integer = gFlow.y2Loc
                            Dim y2rel As Integer = 100
                            For j As Integer = ind + 1 To Me.part.lstThermPipePts.Count - 1
                                If Me.part.lstThermPipePts(j).isUserMoved Then
                                    y2 = Me.part.lstThermPipePts(j).y
                                    y2rel = Me.part.lstThermPipePts(j).port.xLocRel
                                    Exit For
                                End If
                            Next
                            val = CInt(y1 + (y2 - y1) * (Me.port.xLocRel - y1rel) / (y2rel - y1rel))
                        End If
                    End If
                    Return val
                End If
            End Get
        End Property

        ''' <summary>
        ''' Stores both references directly, so no key lookup happens until a deserialized copy is
        ''' used.
        ''' </summary>
        Sub New(ByVal port_ As Port, ByVal part_ As Part)
            Me.port = port_
            Me.part = part_
        End Sub
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Resistor points handed to the pruning pass match none of its branches and stay; the list
        ''' is then cleared because DeleteConnections leaves it filled.
        ''' </summary>
        Public Sub Delete()
            Dim delCnxs As List(Of Cnx) = Me.DeleteConnections
            For i As Integer = delCnxs.Count - 1 To 0 Step -1
                Me.DeleteIfPointlessCnxs(delCnxs(i))
            Next

            Me.thermalCnxResPts.Clear()
        End Sub
        Public Function DeleteConnections() As List(Of Cnx)
            Dim lstCnxs As New List(Of Cnx)
            For Each cpt As ThermalCnxResPt In Me.thermalCnxResPts
                lstCnxs.Add(cpt)
                cpt.thermPipeNode = Nothing
            Next
            Return lstCnxs
        End Function
        Public Overrides ReadOnly Property NumberConnections() As Integer
            Get
                Return Me.thermalCnxResPts.Count 'always connects to some pump or element.  will never end with only one thermalCnxResPt connected as is always pt on ele. or pump?
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Saved form of a link target as integer part and port keys, converted from the string keys of
    ''' a connection point; a key that is not numeric text throws on CInt.
    ''' </summary>
    <Serializable()>
    Public Class SerialCnx
        Public partKey As Integer
        Public portKey As Integer
        Public Sub New()

        End Sub
        Public Sub New(ByVal cpt As FlowCnxPt)
            partKey = CInt(cpt.partKey)
            portKey = CInt(cpt.portKey)
        End Sub
        Public Sub New(ByVal tnd As ThermalCnxPartPt)
            partKey = CInt(tnd.partKey)
            portKey = CInt(tnd.portKey)
        End Sub
        Public Sub New(ByVal tpn As ThermalPipePt)
            partKey = CInt(tpn.partKey)
            portKey = CInt(tpn.portKey)
        End Sub
        Public Sub New(ByVal trp As ThermalCnxResPt)
            partKey = CInt(trp.partKey)
            portKey = CInt(trp.portKey)
        End Sub
        Public Sub New(ByVal bcp As BCCnxPt)
            partKey = CInt(bcp.partKey)
            portKey = CInt(bcp.portKey)
        End Sub

    End Class
#End Region

End Module

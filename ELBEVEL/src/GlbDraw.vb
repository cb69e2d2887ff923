''' <summary>
''' Draws a model's diagram onto the two bitmaps of a shared picture box and runs hit tests against
''' it, working in model units that are multiplied by a per-drawing zoom factor on the way to
''' pixels. currDraw resolves which drawing object is active: the whole model, or the part currently
''' being modified. A full redraw clears both layers and paints parts, connection routes, nodes,
''' port markers, labels and result tints on the white BackgroundImage. It then paints the current
''' selection or drag preview on the transparent Image that shows above it, and refreshes.
''' ClearDrawingWindow must have bound the picture box and created both bitmaps first, since
''' draw_objects returns early without them.
''' </summary>
Public Module GlbDraw
    ''' <summary>
    ''' Resolves which drawing object the helpers act on: the whole-model drawing when no part is
    ''' being modified, otherwise the drawing owned by that part, so zoom and selection state are
    ''' kept separately for each edited part.
    ''' </summary>
    Public ReadOnly Property currDraw() As ADSimDraw
        Get
            If ModifyingPart Is Nothing Then
                Return FullModelDraw
            Else
                ' Created lazily on first access for the part and cached on it, so later calls
                ' return the same instance with its zoom and selection intact.
                If ModifyingPart.draw Is Nothing Then ModifyingPart.draw = New ADSimDraw(ModifyingModel, ModifyingPart)
                Return ModifyingPart.draw
            End If
        End Get
    End Property

    <Serializable()> _
    Partial Public Class ADSimDraw
        ''' <summary>
        ''' Model whose window parts and nodes draw_objects paints and whose bounds FitToModel
        ''' measures and moves.
        ''' </summary>
        Public modelToDraw As Model
        Public partToDraw As Part

        ''' <summary>
        ''' When True, draw_objects paints every flow port and thermal point marker after the lines;
        ''' when False the markers are left off.
        ''' </summary>
        Public blnPortConnectionMode As Boolean = True
        Public blnCnxNodeConnectionMode As Boolean = False
        ''' <summary>
        ''' Gates thermal resistors and thermal point markers in draw_objects; changeThermalMode
        ''' sets it and redraws at once.
        ''' </summary>
        Public blnThermalMode As Boolean = True
        ''' <summary>
        ''' When True, selecting a flow point that belongs to a line-type part previews that pipe
        ''' end being dragged in draw_selected.
        ''' </summary>
        Public blnMovePipesMode As Boolean = True
        ''' <summary>
        ''' Reads the shared Result.ResultMode, so every drawing instance shows the same result
        ''' quantity; None suppresses icon tints and label values.
        ''' </summary>
        Public ReadOnly Property resultMode() As EnumResultMode
            Get
                Return Result.ResultMode
            End Get
        End Property
        ''' <summary>
        ''' Set while a mouse drag is in progress; draw_selected then shifts the selection preview
        ''' by endPt minus startPt.
        ''' </summary>
        Public objClicked As Boolean = False
        ''' <summary>
        ''' Multi-selection of parts; partSelected reads and writes only its first entry.
        ''' </summary>
        Public lstPartsSelected As New List(Of Part)
        Public lastPartClicked As Part
        ''' <summary>
        ''' Nodes selected directly; setConnectedSelected appends them to the set that moves with a
        ''' drag.
        ''' </summary>
        Public lstCnxNodesSelected As New List(Of FlowCnxNode)
        ''' <summary>
        ''' Current connection point or node, used as the anchor for highlights, the rubber-band
        ''' line and deletion.
        ''' </summary>
        Public cnxSelected As Cnx
        Public cnxSelected2nd As Cnx 'used for port accepted

        ''' <summary>
        ''' Filled by setConnectedSelected with the nodes and pipe end points that should travel
        ''' with the selected parts; typed as Object because it mixes FlowCnxNode and FlowCnxPt
        ''' entries.
        ''' </summary>
        Public connectedSelected As List(Of Object)

        ''' <summary>
        ''' In screen pixels: draw_selected and draw_temp_cnx_line divide these by zoomScale before
        ''' using them with model coordinates.
        ''' </summary>
        Public endPt As Point 'used for click and drag - mostly for graphical objects on the surface
        Public startPt As Point
        Public blnMultiSelect As Boolean
        Public blnMoved As Boolean = False
        ''' <summary>
        ''' Pixels per model unit; every scaled draw and hit test multiplies model coordinates by
        ''' it, and Zoom keeps it above 0.05.
        ''' </summary>
        Public zoomScale As Single = 1.0
        Public Const PART_1D_HALFLENGTH As Integer = 100
        Public Const PIPE_WIDTH As Int16 = 6

        ''' <summary>
        ''' Binds the drawing to a model and optionally a part; zoom starts at 1 and the modes start
        ''' at their field defaults.
        ''' </summary>
        Public Sub New(ByVal mdl_ As Model, ByVal prt_ As Part)
            modelToDraw = mdl_
            partToDraw = prt_
        End Sub
        ''' <summary>
        ''' Single-selection view over lstPartsSelected: the getter returns the first entry or
        ''' Nothing for an empty list, and the setter replaces the whole list, so assigning Nothing
        ''' clears a multi-selection.
        ''' </summary>
        Public Property partSelected() As Part
            Get
                If lstPartsSelected.Count = 0 Then Return Nothing
                Return lstPartsSelected(0)
            End Get
            Set(ByVal value As Part)
                lstPartsSelected.Clear()
                If value IsNot Nothing Then
                    lstPartsSelected.Add(value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Converts model coordinates to pixels in place. Only zoomScale is applied, nothing is
        ''' added; results are rounded back into the Integer arguments, e.g. 7 at zoom 1.5 gives
        ''' 10.5, stored as 10 under banker's rounding.
        ''' </summary>
        Public Sub ScaleAndOffset(ByRef x1 As Integer, ByRef y1 As Integer, ByRef x2 As Integer, ByRef y2 As Integer)
            'assume all values (not just zoom) need to be adjusted
            x1 = getXAdjValue(x1)
            y1 = getYAdjValue(y1)
            x2 = getXAdjValue(x2)
            y2 = getYAdjValue(y2)
        End Sub
        ''' <summary>
        ''' Single overload of the same conversion, keeping fractions, used where callers work in
        ''' Single such as DrawArrowHead.
        ''' </summary>
        Public Sub ScaleAndOffset(ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single)
            'assume all values (not just zoom) need to be adjusted
            x1 = getXAdjValue(x1)
            y1 = getYAdjValue(y1)
            x2 = getXAdjValue(x2)
            y2 = getYAdjValue(y2)
        End Sub
        ''' <summary>
        ''' Scales position and size of the rectangle in place; width and height are multiplied by
        ''' zoomScale and rounded back to Integer, e.g. Width 10 at zoom 1.25 becomes 12.5 and then
        ''' 12. The Fill and Draw wrappers receive rect ByVal, so their callers' rectangles stay in
        ''' model units.
        ''' </summary>
        Public Sub ScaleAndOffset(ByRef rect As Rectangle)
            'assume all values (not just zoom) need to be adjusted
            rect.X = getXAdjValue(rect.X)
            rect.Y = getYAdjValue(rect.Y)
            rect.Width *= zoomScale
            rect.Height *= zoomScale
        End Sub

        ''' <summary>
        ''' Draws img stretched into the scaled model-unit rectangle; used for part icons and the
        ''' model's background picture.
        ''' </summary>
        Public Sub DrawImage(ByRef backImg As Image, ByVal img As Image, ByVal rect As Rectangle)
            ScaleAndOffset(rect)

            Dim g As Graphics = Graphics.FromImage(backImg)
            g.DrawImage(img, rect)
            g = Nothing
        End Sub
        ''' <summary>
        ''' Routes a connection as right-angle segments: a single line when the ends share an X or a
        ''' Y, otherwise a Z shape whose middle leg sits halfway between the ends. Example: (0,0) to
        ''' (100,40) has |dX| &gt; |dY|, so it goes across to x=50, down to y=40, then across to
        ''' x=100. DontScale is passed to each segment so callers holding pixel coordinates can skip
        ''' the zoom.
        ''' </summary>
        Public Sub DrawIdealConnectionLine(ByRef backImg As Image, ByVal pen As Pen, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, Optional ByVal DontScale As Boolean = False, Optional ByVal DrawCircleAtEdge As Boolean = False)
            Dim dX As Integer = x2 - x1
            Dim dY As Integer = y2 - y1
            If dX <> 0 AndAlso dY <> 0 Then 'there is a change in both X and Y, Z- shape  (not just straight line)
                ' Midpoints are rounded to Integer, so ends at 0 and 5 give 2.5 and then 2.
                Dim xMid As Integer = (x2 + x1) * 0.5
                Dim yMid As Integer = (y2 + y1) * 0.5
                ' The larger spread picks the orientation: horizontal-vertical-horizontal when X
                ' varies more, vertical-horizontal-vertical otherwise, so the middle leg always
                ' spans the smaller difference.
                If Math.Abs(dX) > Math.Abs(dY) Then 'Leave some flexibility to make a more square like shape depending on which variation leaves a greater distance between ends
                    DrawLine(backImg, pen, x1, y1, xMid, y1, DontScale)
                    DrawLine(backImg, pen, xMid, y1, xMid, y2, DontScale)
                    DrawLine(backImg, pen, xMid, y2, x2, y2, DontScale)
                    ' Optional circles mark the two bends. Each circle's box is rad on a side, a
                    ' quarter of the pen width, e.g. a width-8 pen gives dia 4 and rad 2; the box
                    ' is shifted by rad according to the signs of dX and dY so it sits on the
                    ' inside of each corner.
                    If DrawCircleAtEdge Then
                        Dim dia As Integer = pen.Width * 0.5
                        Dim rad As Integer = dia * 0.5
                        If dX > 0 Then
                            If dY > 0 Then
                                DrawEllipse(backImg, pen, New Rectangle(xMid - rad, y1, rad, rad))
                                DrawEllipse(backImg, pen, New Rectangle(xMid, y2 - rad, rad, rad))
                            Else
                                DrawEllipse(backImg, pen, New Rectangle(xMid - rad, y1 - rad, rad, rad))
                                DrawEllipse(backImg, pen, New Rectangle(xMid, y2, rad, rad))
                            End If
                        Else
                            If dY > 0 Then
                                DrawEllipse(backImg, pen, New Rectangle(xMid, y1, rad, rad))
                                DrawEllipse(backImg, pen, New Rectangle(xMid - rad, y2 - rad, rad, rad))
                            Else
                                DrawEllipse(backImg, pen, New Rectangle(xMid, y1 - rad, rad, rad))
                                DrawEllipse(backImg, pen, New Rectangle(xMid - rad, y2, rad, rad))
                            End If
                        End If

                    End If
                Else
                    ' Vertical-first variant: down to the middle row, across, then down to the
                    ' end, with the corner circles placed by the same sign rules.
                    DrawLine(backImg, pen, x1, y1, x1, yMid, DontScale)
                    DrawLine(backImg, pen, x1, yMid, x2, yMid, DontScale)
                    DrawLine(backImg, pen, x2, yMid, x2, y2, DontScale)
                    If DrawCircleAtEdge Then
                        Dim dia As Integer = pen.Width * 0.5
                        Dim rad As Integer = dia * 0.5
                        If dX > 0 Then
                            If dY > 0 Then
                                DrawEllipse(backImg, pen, New Rectangle(x1, yMid - rad, rad, rad))
                                DrawEllipse(backImg, pen, New Rectangle(x2 - rad, yMid, rad, rad))
                            Else
                                DrawEllipse(backImg, pen, New Rectangle(x1, yMid, rad, rad))
                                DrawEllipse(backImg, pen, New Rectangle(x2 - rad, yMid - rad, rad, rad))
                            End If
                        Else
                            If dY > 0 Then
                                DrawEllipse(backImg, pen, New Rectangle(x1 - rad, yMid - rad, rad, rad))
                                DrawEllipse(backImg, pen, New Rectangle(x2, yMid, rad, rad))
                            Else
                                DrawEllipse(backImg, pen, New Rectangle(x1 - rad, yMid, rad, rad))
                                DrawEllipse(backImg, pen, New Rectangle(x2, yMid - rad, rad, rad))
                            End If
                        End If
                    End If

                End If
            Else
                ' Ends aligned on one axis, or identical: one segment.
                DrawLine(backImg, pen, x1, y1, x2, y2, DontScale)
            End If
        End Sub
        ''' <summary>
        ''' Draws one anti-aliased segment, first converting model units to pixels unless DontScale
        ''' is set. Pipes, connection routes and previews are built segment by segment through this
        ''' method, each call using its own Graphics that is disposed afterwards.
        ''' </summary>
        Public Sub DrawLine(ByRef backImg As Image, ByVal pen As Pen, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, Optional ByVal DontScale As Boolean = False)
            If Not DontScale Then
                ScaleAndOffset(x1, y1, x2, y2)
            End If
            Dim g As Graphics = Graphics.FromImage(backImg)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.DrawLine(pen, x1, y1, x2, y2)
            g.Dispose()
            g = Nothing
        End Sub
        ''' <summary>
        ''' Resistor symbol: straight leads over the outer thirds and a zig-zag of five peaks, 4
        ''' units either side of the line, over the middle third. A plain line when
        ''' isDrawResistZigZag is off or the ends meet.
        ''' </summary>
        Public Sub DrawZigZag(ByRef backImg As Image, ByVal pen As Pen, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
            ' Falls back to DrawLine, which scales on its own, so nothing is converted here;
            ' identical ends also take this path because len would be 0 and the unit vector would
            ' divide by zero.
            If Not GlbApplication.appInfo.isDrawResistZigZag OrElse (x1 = x2 AndAlso y1 = y2) Then
                DrawLine(backImg, pen, x1, y1, x2, y2)
                Exit Sub
            End If
            ' From here on all work is in pixels, which is why amp is multiplied by zoomScale: the
            ' peaks grow with the zoom as the line does.
            ScaleAndOffset(x1, y1, x2, y2)
            Dim len As Single = CSng(Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2))
            Dim ux As Single = (x2 - x1) / len
            Dim uy As Single = (y2 - y1) / len
            Dim amp As Single = 4 * zoomScale
            Const N As Integer = 6
            ' N+3 points: the start, N+1 points from len/3 to 2·len/3 in steps of len/(3N), and
            ' the end. Example: (0,0)-(90,0) at zoom 1 gives
            ' (0,0),(30,0),(35,4),(40,-4),(45,4),(50,-4),(55,4),(60,0),(90,0).
            Dim pts(N + 2) As PointF
            pts(0) = New PointF(x1, y1)
            For k As Integer = 0 To N
                Dim s As Single = len / 3 + k * len / (3 * N)
                ' k=0 and k=N stay on the line so the straight leads join the zig-zag; odd k swing
                ' to +amp and even k to -amp.
                Dim off As Single = If(k = 0 OrElse k = N, 0, If(k Mod 2 = 1, amp, -amp))
                ' (-uy, ux) is the unit normal, so off moves the point sideways from the line at
                ' distance s along it.
                pts(k + 1) = New PointF(x1 + ux * s - uy * off, y1 + uy * s + ux * off)
            Next
            pts(N + 2) = New PointF(x2, y2)
            Dim g As Graphics = Graphics.FromImage(backImg)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.DrawLines(pen, pts)
            g = Nothing
        End Sub
        ''' <summary>
        ''' Like the fill and ellipse wrappers that follow, scales the model-unit rectangle and
        ''' draws into backImg with a fresh Graphics.
        ''' </summary>
        Public Sub DrawRectangle(ByRef backImg As Image, ByVal pen As Pen, ByVal rect As Rectangle)
            ScaleAndOffset(rect)
            Dim g As Graphics = Graphics.FromImage(backImg)
            g.DrawRectangle(pen, rect)
            g = Nothing
        End Sub
        Public Sub FillRectangle(ByRef backImg As Image, ByVal brsh As Brush, ByVal rect As Rectangle)
            ScaleAndOffset(rect)
            Dim g As Graphics = Graphics.FromImage(backImg)
            g.FillRectangle(brsh, rect)
            g = Nothing
        End Sub
        Public Sub DrawEllipse(ByRef backImg As Image, ByVal pen As Pen, ByVal rect As Rectangle)
            ScaleAndOffset(rect)
            Dim g As Graphics = Graphics.FromImage(backImg)
            g.DrawEllipse(pen, rect)
            g = Nothing
        End Sub
        Public Sub FillEllipse(ByRef backImg As Image, ByVal brsh As Brush, ByVal rect As Rectangle)
            ScaleAndOffset(rect)
            Dim g As Graphics = Graphics.FromImage(backImg)
            g.FillEllipse(brsh, rect)
            g = Nothing
        End Sub
        ''' <summary>
        ''' Draws text at a model-unit position with a white copy one pixel down and right drawn
        ''' first, giving a halo that keeps labels readable over lines. Only the position follows
        ''' the zoom; the font size does not, and x and y are rounded to whole model units before
        ''' scaling.
        ''' </summary>
        Public Sub DrawString(ByRef backImg As Image, ByVal str As String, ByVal fnt As Font, ByVal brsh As Brush, ByVal x As Single, ByVal y As Single)
            x = getXAdjValue(CInt(x))
            y = getYAdjValue(CInt(y))
            Dim g As Graphics = Graphics.FromImage(backImg)
            g.DrawString(str, fnt, Brushes.White, x + 1, y + 1)
            g.DrawString(str, fnt, brsh, x, y)
            g = Nothing
        End Sub
        'These work differently than normal draw methods as since they can be rotated it's difficult to scale after the calculations are made. All of the calculations must be done in the proper scale
        Public Sub Arr_xy(ByRef backImg As Image, ByRef X1 As Single, ByRef Y1 As Single, ByRef X2 As Single, ByRef Y2 As Single, ByVal color As Color, Optional ByVal temp As Boolean = False)
            'Draws the line from 1 to 2 with an arrowhead at 2

            Dim a1 As Double
            Dim a2 As Double
            Dim o As Double = 3.141592654
            Dim dist As Double
            Dim cos As Double
            ' Needs pixel coordinates: nothing here applies zoomScale. A zero-length segment draws
            ' nothing, not even the shaft.
            dist = Math.Sqrt((X2 - X1) ^ 2 + (Y2 - Y1) ^ 2)
            If dist = 0 Then Exit Sub

            ' cos is the cosine of the line's angle to the horizontal, between 0 and 1 because of
            ' Abs; the quadrant is recovered later from the signs of X2-X1 and Y2-Y1.
            cos = (Math.Abs(X2 - X1)) / dist

            ' For a horizontal line the square root below would be 0 and the division would fail,
            ' so a1 is set to 90 directly within a small tolerance.
            If ((cos < 1.00001) And (cos > 0.99999)) Then

                a1 = 90
            Else

                ' atan(cos/sin) equals 90 minus the angle to the horizontal, so a1 is the angle
                ' from the vertical in degrees: 0 for a vertical line, 45 for a diagonal, 90 for a
                ' horizontal one.
                a1 = Math.Atan(cos / Math.Sqrt(-cos ^ 2 + 1)) * 180 / o
            End If

            ' The two barbs open 20 degrees to either side of the line's direction.
            a2 = a1 - 20
            Dim a6 As Double
            a6 = a1 + 20

            Dim d As Double
            ' Barbs scale with the line: a 70-pixel line gets 20-pixel barbs.
            d = dist / 3.5
            Dim d2 As Double
            Dim d3 As Double
            ' Abs drops the sign of sin(a2), which turns negative once a1 is under 20, i.e. for
            ' near-vertical lines; the a2 < 0 branches below restore that sign by flipping the X
            ' direction.
            d2 = Math.Abs(d * Math.Sin(a2 * o / 180))
            d3 = d * Math.Cos(a2 * o / 180)
            Dim d6 As Double
            d6 = d2 ^ 2 + d3 ^ 2

            Dim d8 As Double
            Dim d9 As Double
            d8 = d * Math.Sin(a6 * o / 180)
            d9 = d * Math.Cos(a6 * o / 180)
            Dim d7 As Double
            d7 = d8 ^ 2 + d9 ^ 2
            Dim p As New Pen(color)

            Dim g As Graphics = Graphics.FromImage(backImg)
            ' Example: (0,0) to (70,0) gives a1 90, a2 70, a6 110, d 20, so d2 ≈ 18.79, d3 ≈ 6.84,
            ' d8 ≈ 18.79, d9 ≈ -6.84; the first branch ends the barbs at about (51.2,-6.8) and
            ' (51.2,6.8), both leaning back toward point 1.
            g.DrawLine(p, X1, Y1, X2, Y2)
            ' Each quadrant mirrors the barb offsets so the barbs always lean back toward point 1.
            If X2 >= X1 Then
                If Y2 >= Y1 Then

                    If a2 < 0 Then

                        g.DrawLine(p, X2, Y2, CSng(X2 + d2), CSng(Y2 - d3))
                    Else
                        g.DrawLine(p, X2, Y2, CSng(X2 - d2), CSng(Y2 - d3))
                    End If


                    g.DrawLine(p, X2, Y2, CSng(X2 - d8), CSng(Y2 - d9))

                Else

                    If a2 < 0 Then

                        g.DrawLine(p, X2, Y2, CSng(X2 + d2), CSng(Y2 + d3))
                    Else
                        g.DrawLine(p, X2, Y2, CSng(X2 - d2), CSng(Y2 + d3))
                    End If

                    g.DrawLine(p, X2, Y2, CSng(X2 - d8), CSng(Y2 + d9))
                End If

            Else
                If Y2 >= Y1 Then

                    If a2 < 0 Then

                        g.DrawLine(p, X2, Y2, CSng(X2 - d2), CSng(Y2 - d3))
                    Else
                        g.DrawLine(p, X2, Y2, CSng(X2 + d2), CSng(Y2 - d3))
                    End If

                    g.DrawLine(p, X2, Y2, CSng(X2 + d8), CSng(Y2 - d9))

                Else

                    If a2 < 0 Then

                        g.DrawLine(p, X2, Y2, CSng(X2 - d2), CSng(Y2 + d3))
                    Else
                        g.DrawLine(p, X2, Y2, CSng(X2 + d2), CSng(Y2 + d3))
                    End If

                    g.DrawLine(p, X2, Y2, CSng(X2 + d8), CSng(Y2 + d9))
                End If
            End If

            g = Nothing
        End Sub
        ''' <summary>
        ''' Like Arr_xy but takes model units, scales them first, and puts the head at the midpoint
        ''' of the segment with no shaft.
        ''' </summary>
        Public Sub DrawArrowHead(ByRef backImg As Image, ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single, ByVal color As Color, Optional ByVal temp As Boolean = False)
            ' Scales with currDraw rather than this instance, so the zoom used is that of the
            ' drawing currently being edited.
            GlbDraw.currDraw.ScaleAndOffset(X1, Y1, X2, Y2)
            'Draws an arrowhead at the middle of the line joining 1 and 2


            Dim a1 As Double
            Dim a2 As Double
            Dim o As Double = 3.141592654
            Dim dist As Double
            Dim cos As Double


            dist = Math.Sqrt((X2 - X1) ^ 2 + (Y2 - Y1) ^ 2)


            If dist = 0 Then Exit Sub

            cos = (Math.Abs(X2 - X1)) / dist

            If ((cos < 1.00001) And (cos > 0.99999)) Then

                a1 = 90
            Else

                a1 = Math.Atan(cos / Math.Sqrt(-cos ^ 2 + 1)) * 180 / o
            End If

            a2 = a1 - 20
            Dim a6 As Double
            a6 = a1 + 20


            Dim d As Double
            ' Fixed at 20 pixels at every zoom, because it is applied after scaling.
            d = 20
            Dim X3 As Single
            Dim Y3 As Single

            ' Midpoint in pixels; it becomes the tip below. The quadrant tests still hold because
            ' the midpoint lies on the same side of point 1 as the original end.
            X3 = (X1 + X2) * 0.5
            Y3 = (Y1 + Y2) * 0.5

            Dim d2 As Double
            Dim d3 As Double
            d2 = Math.Abs(d * Math.Sin(a2 * o / 180))
            d3 = d * Math.Cos(a2 * o / 180)
            Dim d6 As Double
            d6 = d2 ^ 2 + d3 ^ 2


            Dim d8 As Double
            Dim d9 As Double
            d8 = d * Math.Sin(a6 * o / 180)
            d9 = d * Math.Cos(a6 * o / 180)
            Dim d7 As Double
            d7 = d8 ^ 2 + d9 ^ 2

            X2 = X3
            Y2 = Y3
            Dim p As New Pen(color)

            Dim g As Graphics = Graphics.FromImage(backImg)


            ' Same quadrant logic as Arr_xy, with the midpoint as the tip.
            If X2 >= X1 Then
                If Y2 >= Y1 Then

                    If a2 < 0 Then

                        g.DrawLine(p, X2, Y2, CSng(X2 + d2), CSng(Y2 - d3))
                    Else
                        g.DrawLine(p, X2, Y2, CSng(X2 - d2), CSng(Y2 - d3))
                    End If


                    g.DrawLine(p, X2, Y2, CSng(X2 - d8), CSng(Y2 - d9))

                Else

                    If a2 < 0 Then

                        g.DrawLine(p, X2, Y2, CSng(X2 + d2), CSng(Y2 + d3))
                    Else
                        g.DrawLine(p, X2, Y2, CSng(X2 - d2), CSng(Y2 + d3))
                    End If

                    g.DrawLine(p, X2, Y2, CSng(X2 - d8), CSng(Y2 + d9))
                End If

            Else
                If Y2 >= Y1 Then

                    If a2 < 0 Then

                        g.DrawLine(p, X2, Y2, CSng(X2 - d2), CSng(Y2 - d3))
                    Else
                        g.DrawLine(p, X2, Y2, CSng(X2 + d2), CSng(Y2 - d3))
                    End If

                    g.DrawLine(p, X2, Y2, CSng(X2 + d8), CSng(Y2 - d9))

                Else

                    If a2 < 0 Then

                        g.DrawLine(p, X2, Y2, CSng(X2 - d2), CSng(Y2 + d3))
                    Else
                        g.DrawLine(p, X2, Y2, CSng(X2 + d2), CSng(Y2 + d3))
                    End If

                    g.DrawLine(p, X2, Y2, CSng(X2 + d8), CSng(Y2 + d9))
                End If
            End If
            g = Nothing
        End Sub

        ''' <summary>
        ''' Paints the selection or drag preview onto the transparent overlay, clearing it first so
        ''' only the current state shows. During a drag each selected item is shifted by the mouse
        ''' travel converted to model units: dragging 50 pixels at zoom 2 gives newX = 25, which
        ''' DrawLine turns back into 50 pixels. Selected parts take precedence; a connection or node
        ''' is shown only when no part is selected.
        ''' </summary>
        Public Sub draw_selected()
            Dim imgBackground As Image
            Dim pen As New Pen(Color.Black)
            pen.DashStyle = Drawing2D.DashStyle.Dash
            pen.Color = Color.Blue
            pen.Width = 3
            ' Fixed to True, so the overlay layer is drawn on, not the background.
            Dim blnTempImg As Boolean = True
            If blnTempImg Then
                imgBackground = DrawWindowPicBox.Image
            Else
                imgBackground = DrawWindowPicBox.BackgroundImage
            End If
            Dim newX As Integer = 0
            Dim newY As Integer = 0

            ' Drag state is read from currDraw, not from this instance.
            If currDraw.objClicked Then
                newX = (currDraw.endPt.X - currDraw.startPt.X) / currDraw.zoomScale
                newY = (currDraw.endPt.Y - currDraw.startPt.Y) / currDraw.zoomScale
            End If

            Dim g As Graphics = Graphics.FromImage(imgBackground)
            g.Clear(Color.Transparent)

            If Me.lstPartsSelected.Count > 0 Then
                For Each thisPart In lstPartsSelected
                    ' Icon: its image and a dashed blue frame at the shifted position, plus each
                    ' port's display name at the port's unshifted position.
                    If TypeOf thisPart.graphicRep Is Part.GraphicalIcon Then
                        Dim graphIcon = CType(thisPart.graphicRep, Part.GraphicalIcon)
                        Dim rect As New Rectangle(graphIcon.xLoc + newX, graphIcon.yLoc + newY, graphIcon.width, graphIcon.height)
                        DrawImage(imgBackground, thisPart.img, rect)
                        DrawRectangle(imgBackground, pen, rect)

                        Dim strPortLabel As String
                        For Each cPt In thisPart.lstFlowCnxPts
                            strPortLabel = cPt.port.displayName
                            DrawString(imgBackground, strPortLabel, formSystemDisplay.Font, Brushes.Black, cPt.XReal, cPt.YReal)
                        Next

                        graphIcon = Nothing
                    ElseIf TypeOf thisPart.graphicRep Is Part.GraphicalLine Then
                        'flowbars? thermal pipes
                        If TypeOf thisPart.graphicRep Is Part.GraphicalFlow Then
                            ' Flow line: every segment of the part's polyline, shifted.
                            Dim graphFB = CType(thisPart.graphicRep, Part.GraphicalFlow)
                            Dim lstPts = thisPart.getPoints
                            If lstPts.Count > 1 Then
                                For i As Integer = 0 To lstPts.Count - 2
                                    DrawLine(imgBackground, pen, lstPts(i).X + newX, lstPts(i).Y + newY, lstPts(i + 1).X + newX, lstPts(i + 1).Y + newY, False)
                                Next
                            End If
                            graphFB = Nothing
                        Else 'this is a thermal res
                            ' Thermal resistor: its ends are first pulled onto whatever they
                            ' attach to, a part point or a pipe node, as draw_objects also does;
                            ' then the box around the midpoint and the line are drawn. When the
                            ' user moved the midpoint the line bends through it and only the bend
                            ' is shifted.
                            Dim graphThermRes = CType(thisPart.graphicRep, Part.GraphicalResist)
                            Dim tcrp = thisPart.lstThermResPts(0)
                            If tcrp.isThermPipeNode = False And tcrp.thermCnxPartPt IsNot Nothing Then
                                graphThermRes.x1Loc = tcrp.XReal
                                graphThermRes.y1Loc = tcrp.YReal
                            ElseIf tcrp.isThermPipeNode AndAlso tcrp.thermPipeNode IsNot Nothing Then
                                graphThermRes.x1Loc = tcrp.XReal
                                graphThermRes.y1Loc = tcrp.YReal
                            End If
                            ' Second end, refreshed from its attachment the same way.
                            tcrp = thisPart.lstThermResPts(1)
                            If tcrp.isThermPipeNode = False And tcrp.thermCnxPartPt IsNot Nothing Then
                                graphThermRes.x2Loc = tcrp.XReal
                                graphThermRes.y2Loc = tcrp.YReal
                            End If
                            If tcrp.isThermPipeNode AndAlso tcrp.thermPipeNode IsNot Nothing Then
                                graphThermRes.x2Loc = tcrp.XReal
                                graphThermRes.y2Loc = tcrp.YReal
                            End If

                            DrawRectangle(imgBackground, pen, New Rectangle(graphThermRes.midPt.rect.X + newX, graphThermRes.midPt.rect.Y + newY, graphThermRes.midPt.rect.Width, graphThermRes.midPt.rect.Height))
                            If Not graphThermRes.midPt.isUserMoved Then
                                DrawLine(imgBackground, pen, graphThermRes.x1Loc + newX, graphThermRes.y1Loc + newY, graphThermRes.x2Loc + newX, graphThermRes.y2Loc + newY, False)
                            Else
                                Dim xMid As Integer = graphThermRes.xMid + newX
                                Dim yMid As Integer = graphThermRes.yMid + newY
                                DrawLine(imgBackground, pen, graphThermRes.x1Loc, graphThermRes.y1Loc, xMid, yMid, False)
                                DrawLine(imgBackground, pen, xMid, yMid, graphThermRes.x2Loc, graphThermRes.y2Loc, False)
                            End If
                            graphThermRes = Nothing
                        End If
                    End If
                Next
            Else
                ' No part selected: the selected connection becomes a black dot, followed by its
                ' rubber-band lines.
                If cnxSelected IsNot Nothing Then

                    FillEllipse(imgBackground, Brushes.Black, cnxSelected.rect)
                    ' Node: lines from its shifted position to each attached flow point and node,
                    ' which stay where they are.
                    If TypeOf cnxSelected Is FlowCnxNode Then
                        Dim cnxNode = CType(cnxSelected, FlowCnxNode)
                        For Each cPt In cnxNode.flowCnxPts
                            DrawLine(imgBackground, pen, cnxNode.XReal + newX, cnxNode.YReal + newY, cPt.XReal, cPt.YReal, False)
                        Next
                        For Each cNode In cnxNode.flowCnxNodes
                            DrawLine(imgBackground, pen, cnxNode.XReal + newX, cnxNode.YReal + newY, cNode.XReal, cNode.YReal, False)
                        Next
                    ElseIf TypeOf cnxSelected Is FlowCnxPt Then
                        Dim cPt = CType(cnxSelected, FlowCnxPt)
                        ' A pipe end is previewed as movable only in move-pipes mode; which end
                        ' moves depends on whether the point is the part's first flow point.
                        If TypeOf cPt.part.graphicRep Is Part.GraphicalLine AndAlso blnMovePipesMode = True Then
                            Dim pipe As Part.GraphicalLine = cPt.part.graphicRep
                            If Object.ReferenceEquals(cPt.part.lstFlowCnxPts(0), cPt) Then
                                DrawLine(imgBackground, pen, pipe.x1Loc + newX, pipe.y1Loc + newY, pipe.x2Loc, pipe.y2Loc, False)
                            Else
                                DrawLine(imgBackground, pen, pipe.x1Loc, pipe.y1Loc, pipe.x2Loc + newX, pipe.y2Loc + newY, False)
                            End If
                            pipe = Nothing

                            ' Also the link from the dragged end to the node or point it connects
                            ' to.
                            If cPt.isToCnxFlowNode Then
                                If cPt.cnxFlowNode IsNot Nothing Then
                                    DrawLine(imgBackground, pen, cPt.XReal + newX, cPt.YReal + newY, cPt.cnxFlowNode.XReal, cPt.cnxFlowNode.YReal, False)
                                End If
                            Else
                                If cPt.cnxFlowPt IsNot Nothing Then
                                    DrawLine(imgBackground, pen, cPt.XReal + newX, cPt.YReal + newY, cPt.cnxFlowPt.XReal, cPt.cnxFlowPt.YReal, False)
                                End If
                            End If
                        End If

                    ElseIf TypeOf cnxSelected Is ThermalCnxResPt Then
                        ' Resistor end point: the resistor line is redrawn, with the bend shifted
                        ' when its midpoint was user-moved.
                        Dim tcrp As ThermalCnxResPt = cnxSelected
                        Dim graphicRes As Part.GraphicalResist = tcrp.part.graphicRep
                        If Not graphicRes.midPt.isUserMoved Then
                            DrawLine(imgBackground, pen, graphicRes.x1Loc, graphicRes.y1Loc, graphicRes.x2Loc, graphicRes.y2Loc, False)
                        Else
                            DrawLine(imgBackground, pen, graphicRes.x1Loc, graphicRes.y1Loc, graphicRes.xMid + newX, graphicRes.yMid + newY, False)
                            DrawLine(imgBackground, pen, graphicRes.xMid + newX, graphicRes.yMid + newY, graphicRes.x2Loc, graphicRes.y2Loc, False)
                        End If
                        graphicRes = Nothing
                    End If
                End If
            End If

            g = Nothing
            GlbUtility.Util.RefreshPic()


        End Sub
        ''' <summary>
        ''' Highlights the selected connection on the permanent background layer, so the mark stays
        ''' until the next draw_objects clears it. Flow points take their port's shape and color,
        ''' blue when the port names none, with a black outline; other connection kinds become a
        ''' blue dot with a black outline.
        ''' </summary>
        Public Sub draw_cpt_selected()
            If cnxSelected Is Nothing Then Return
            Dim imgBackground As Image
            Dim pn As New Pen(Color.Black)
            Dim blnTempImg As Boolean = False
            If blnTempImg Then
                imgBackground = DrawWindowPicBox.Image
            Else
                imgBackground = DrawWindowPicBox.BackgroundImage
            End If

            Dim gi As Graphics = Graphics.FromImage(imgBackground)

            If TypeOf cnxSelected Is FlowCnxPt Then
                Dim fcp As FlowCnxPt = cnxSelected
                Dim prt As Port = fcp.port
                Dim cl As Color
                If prt.colorName = "" Then
                    cl = Color.Blue
                Else
                    cl = GlbUtility.Util.getColorFromNameOrARGB(prt.colorName)
                End If
                DrawPortShape(fcp, imgBackground, cl, appInfo.portRadius, True, True)
            Else
                FillEllipse(imgBackground, Brushes.Blue, cnxSelected.rect)
                DrawEllipse(imgBackground, Pens.Black, cnxSelected.rect)
            End If
            gi = Nothing
            GlbUtility.Util.RefreshPic()
        End Sub

        ''' <summary>
        ''' Draws a flow point's marker as a square or circle of side 2·rad centered on it, e.g. rad
        ''' 4 at (100,50) gives the model rectangle (96,46,8,8), scaled by the Fill and Draw
        ''' wrappers. Filled markers get a black outline; outline-only markers use col for the
        ''' outline. Port shapes other than Rectangular and Circular draw nothing.
        ''' </summary>
        Public Sub DrawPortShape(ByVal cnx_ As FlowCnxPt, ByVal img As Image, ByVal col As Color, ByVal rad As Integer, ByVal blnFill As Boolean, ByVal blnOutline As Boolean)
            If cnx_.port.shape = Port.PortShape.Rectangular Then
                Dim rect As New Rectangle(cnx_.XReal - rad, cnx_.YReal - rad, rad * 2, rad * 2)
                If blnFill Then
                    ' Brushes and pens built per call are disposed by Using.
                    Using br As New SolidBrush(col)
                        FillRectangle(img, br, rect)
                    End Using
                End If
                If blnOutline Then
                    If blnFill Then
                        DrawRectangle(img, Pens.Black, rect)
                    Else
                        Using pn As New Pen(col)
                            DrawRectangle(img, pn, rect)
                        End Using
                    End If
                End If
            ElseIf cnx_.port.shape = Port.PortShape.Circular Then
                Dim rect As New Rectangle(cnx_.XReal - rad, cnx_.YReal - rad, rad * 2, rad * 2)
                If blnFill Then
                    Using br As New SolidBrush(col)
                        FillEllipse(img, br, rect)
                    End Using
                End If
                If blnOutline Then
                    If blnFill Then
                        DrawEllipse(img, Pens.Black, rect)
                    Else
                        Using pn As New Pen(col)
                            DrawEllipse(img, pn, rect)
                        End Using
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Port marker that shows state: outline only while the point is unconnected, filled once
        ''' isCnxConnected reports a connection. An empty colorName falls back to blue.
        ''' </summary>
        Public Sub draw_flow_cnx(ByVal con As FlowCnxPt, ByVal rad As Integer, ByRef img As Image)
            Dim rect As New Rectangle(con.XReal - rad, con.YReal - rad, rad * 2, rad * 2)
            Dim col As Color
            If con.port.colorName = "" Then
                col = Color.Blue
            Else
                col = GlbUtility.Util.getColorFromNameOrARGB(con.port.colorName)
            End If
            If GlbUtility.Util.isCnxConnected(con) = False Then
                DrawPortShape(con, img, col, rad, False, True)
            Else
                DrawPortShape(con, img, col, rad, True, True)
            End If

        End Sub
        ''' <summary>
        ''' Inlet ports also get a black chevron just outside the marker, pointing at the port, when
        ''' port arrows are enabled and the part has at least two flow points.
        ''' </summary>
        Public Sub draw_flow_cnx_input(ByVal con As FlowCnxPt, ByVal rad As Integer, ByRef img As Image)
            draw_flow_cnx(con, rad, img)
            If appInfo.isDrawPortArrows = True AndAlso con.part.lstFlowCnxPts.Count > 1 Then
                ' For icons the nearest of the four icon edges is found: 1 left, 2 top, 3 right, 4
                ' bottom; strict < keeps the earlier edge on a tie, so a port on the top-left
                ' corner counts as left.
                Dim nearestEdge As Integer = 1
                Dim mindist As Single
                Dim dist1 As Single
                If TypeOf con.part.graphicRep Is Part.GraphicalIcon Then
                    dist1 = Math.Abs(con.XReal - CType(con.part.graphicRep, Part.GraphicalIcon).xLoc)
                    mindist = dist1
                    Dim dist2 As Single = Math.Abs(con.YReal - CType(con.part.graphicRep, Part.GraphicalIcon).yLoc)
                    If dist2 < mindist Then
                        mindist = dist2
                        nearestEdge = 2
                    End If
                    Dim dist3 As Single = Math.Abs(con.XReal - (CType(con.part.graphicRep, Part.GraphicalIcon).xLoc + CType(con.part.graphicRep, Part.GraphicalIcon).width))
                    If dist3 < mindist Then
                        mindist = dist3
                        nearestEdge = 3
                    End If
                    Dim dist4 As Single = Math.Abs(con.YReal - (CType(con.part.graphicRep, Part.GraphicalIcon).yLoc + CType(con.part.graphicRep, Part.GraphicalIcon).height))
                    If dist4 < mindist Then
                        mindist = dist4
                        nearestEdge = 4
                    End If
                    ' Example: rad 4, port at (100,50) on the left edge: strokes run from (96,50)
                    ' to (88,54) and to (88,46), a '>' pointing through the port into the icon.
                    Select Case nearestEdge
                        Case 1
                            'pointing in towards the next adjacent point
                            DrawLine(img, Pens.Black, con.XReal - rad, con.YReal, con.XReal - rad * 3, con.YReal + rad)
                            DrawLine(img, Pens.Black, con.XReal - rad, con.YReal, con.XReal - rad * 3, con.YReal - rad)
                        Case 2
                            'pointing in towards the next adjacent point
                            DrawLine(img, Pens.Black, con.XReal, con.YReal - rad, con.XReal + rad, con.YReal - rad * 3)
                            DrawLine(img, Pens.Black, con.XReal, con.YReal - rad, con.XReal - rad, con.YReal - rad * 3)
                        Case 3
                            'pointing in towards the next adjacent point
                            DrawLine(img, Pens.Black, con.XReal + rad, con.YReal, con.XReal + rad * 3, con.YReal + rad)
                            DrawLine(img, Pens.Black, con.XReal + rad, con.YReal, con.XReal + rad * 3, con.YReal - rad)
                        Case Else
                            'pointing in towards the next adjacent point
                            DrawLine(img, Pens.Black, con.XReal, con.YReal + rad, con.XReal + rad, con.YReal + rad * 3)
                            DrawLine(img, Pens.Black, con.XReal, con.YReal + rad, con.XReal - rad, con.YReal + rad * 3)
                    End Select
                Else
                    ' Line-type parts: the chevron goes on the side away from the part's second
                    ' flow point, along whichever axis separates them more. For the second point
                    ' itself dx and dy are 0, so it falls to the vertical case and gets the
                    ' chevron below.
                    Dim dx As Integer = con.part.lstFlowCnxPts(1).XReal - con.XReal
                    Dim dy As Integer = con.part.lstFlowCnxPts(1).YReal - con.YReal
                    If Math.Abs(dx) > Math.Abs(dy) Then 'assume left right (ex. fb connection)
                        If dx > 0 Then
                            'pointing in towards the next adjacent point
                            DrawLine(img, Pens.Black, con.XReal - rad, con.YReal, con.XReal - rad * 3, con.YReal + rad)
                            DrawLine(img, Pens.Black, con.XReal - rad, con.YReal, con.XReal - rad * 3, con.YReal - rad)
                        Else
                            'pointing in towards the next adjacent point
                            DrawLine(img, Pens.Black, con.XReal + rad, con.YReal, con.XReal + rad * 3, con.YReal + rad)
                            DrawLine(img, Pens.Black, con.XReal + rad, con.YReal, con.XReal + rad * 3, con.YReal - rad)
                        End If
                    Else 'assume up down (ex. cnx point connection)
                        If dy > 0 Then
                            'pointing in towards the next adjacent point
                            DrawLine(img, Pens.Black, con.XReal, con.YReal - rad, con.XReal + rad, con.YReal - rad * 3)
                            DrawLine(img, Pens.Black, con.XReal, con.YReal - rad, con.XReal - rad, con.YReal - rad * 3)
                        Else
                            'pointing in towards the next adjacent point
                            DrawLine(img, Pens.Black, con.XReal, con.YReal + rad, con.XReal + rad, con.YReal + rad * 3)
                            DrawLine(img, Pens.Black, con.XReal, con.YReal + rad, con.XReal - rad, con.YReal + rad * 3)
                        End If
                    End If
                End If

            End If
        End Sub
        ''' <summary>
        ''' Full redraw of the model window. Both layers are cleared, the overlay to transparent and
        ''' the background to white; then the background picture, part bodies, connection routes,
        ''' nodes, port markers and labels are painted on the background in that order, so later
        ''' items sit on top. Result contours and the selection overlay follow, then the picture box
        ''' is refreshed.
        ''' </summary>
        Public Sub draw_objects()
            Dim pnIdealConnectionLine As New Pen(Color.Black, 2)
            Dim pnThermalIdealConnectionLine As New Pen(Color.Red, 2)
            ' Dotted black for links from boundary-condition parts.
            Dim pnBCPortIdealConnectionLine As New Pen(Color.Black, 2)
            pnBCPortIdealConnectionLine.DashStyle = Drawing2D.DashStyle.Dot
            ' Fixed to False: everything below goes to BackgroundImage.
            Dim blnTempImg As Boolean = False
            Dim imgBackground As Image
            If blnTempImg Then
                If DrawWindowPicBox Is Nothing Then Return
                If DrawWindowPicBox.Image Is Nothing Then Return
                imgBackground = DrawWindowPicBox.Image
            Else

                If DrawWindowPicBox Is Nothing Then Return
                If DrawWindowPicBox.BackgroundImage Is Nothing Then Return
                imgBackground = DrawWindowPicBox.BackgroundImage
            End If
            Dim g As Graphics
            g = Graphics.FromImage(DrawWindowPicBox.Image)
            g.Clear(Color.Transparent)
            g = Graphics.FromImage(DrawWindowPicBox.BackgroundImage)
            g.Clear(Color.White)

            Dim tmpImg As Image
            ' A background picture is drawn only when a file location is set; img loads it lazily
            ' from that path.
            If modelToDraw.backImg.imgLocation <> "" Then
                DrawImage(imgBackground, modelToDraw.backImg.img, modelToDraw.backImg.rect)
            End If
            'Draw Part Icons
            g = Graphics.FromImage(imgBackground)
            For Each thisPart As Part In modelToDraw.getCurrWindowParts
                If TypeOf thisPart.graphicRep Is Part.GraphicalIcon Then
                    'if a part then classify as icon and check if it has a result flow bar
                    Dim graphIcon = CType(thisPart.graphicRep, Part.GraphicalIcon)
                    ' PaintPartIconWithResultColor may hand back a new tinted image; it is
                    ' disposed after drawing only when it is not the part's own image, which must
                    ' survive for the next redraw.
                    tmpImg = thisPart.img
                    PaintPartIconWithResultColor(thisPart, tmpImg)
                    DrawImage(imgBackground, tmpImg, graphIcon.getRect())
                    If tmpImg IsNot thisPart.img Then tmpImg.Dispose()

                    Dim partName = GlbUtility.Util.getPartDisplayName(thisPart)

                    If partName <> "" Then
                    End If
                    graphIcon = Nothing
                ElseIf TypeOf thisPart.graphicRep Is Part.GraphicalFlow Then
                    'if a part then classify as icon and check if it has a result flow bar
                    Dim graphPipe = CType(thisPart.graphicRep, Part.GraphicalFlow)
                    Dim pnt1 As FlowCnxPt = thisPart.lstFlowCnxPts(0)
                    Dim pnt2 As FlowCnxPt = thisPart.lstFlowCnxPts(1)
                    ' A pipe end attached to a neighbor is snapped to the neighbor's position
                    ' before drawing, so moving a node or part carries the pipe end along;
                    ' setXReal and setYReal run on the point only after the end has moved.
                    If pnt1.isAdjacent Then
                        If pnt1.isToCnxFlowNode Then
                            If pnt1.cnxFlowNode IsNot Nothing Then
                                graphPipe.x1Loc = pnt1.cnxFlowNode.XReal
                                graphPipe.y1Loc = pnt1.cnxFlowNode.YReal
                            End If
                        Else
                            If pnt1.cnxFlowPt IsNot Nothing Then
                                graphPipe.x1Loc = pnt1.cnxFlowPt.XReal
                                graphPipe.y1Loc = pnt1.cnxFlowPt.YReal
                            End If
                        End If
                        pnt1.setXReal()
                        pnt1.setYReal()
                    End If
                    If pnt2.isAdjacent Then
                        If pnt2.isToCnxFlowNode Then
                            If pnt2.cnxFlowNode IsNot Nothing Then
                                graphPipe.x2Loc = pnt2.cnxFlowNode.XReal
                                graphPipe.y2Loc = pnt2.cnxFlowNode.YReal
                            End If
                        Else
                            If pnt2.cnxFlowPt IsNot Nothing Then
                                graphPipe.x2Loc = pnt2.cnxFlowPt.XReal
                                graphPipe.y2Loc = pnt2.cnxFlowPt.YReal
                            End If
                        End If
                        pnt2.setXReal()
                        pnt2.setYReal()
                    End If

                    Dim lstPts = thisPart.getPoints
                    If lstPts.Count > 1 Then
                        For i As Integer = 0 To lstPts.Count - 2
                            ' Border pen first, then the line pen over it on the same segment.
                            DrawLine(imgBackground, graphPipe.borderPen, lstPts(i).X, lstPts(i).Y, lstPts(i + 1).X, lstPts(i + 1).Y, False)
                            DrawLine(imgBackground, graphPipe.linePen, lstPts(i).X, lstPts(i).Y, lstPts(i + 1).X, lstPts(i + 1).Y, False)
                        Next
                    End If


                    Dim partName = GlbUtility.Util.getPartDisplayName(thisPart)
                    Dim blnMovePipeNameLoc As Boolean = False

                    If partName <> "" Then
                        If thisPart.lstThermPipePts.Count > 0 Then
                            Dim tpp = thisPart.lstThermPipePts(0)
                            If tpp.isUserMoved Then
                                blnMovePipeNameLoc = True
                            Else
                                blnMovePipeNameLoc = False
                            End If
                        End If
                    End If
                    graphPipe = Nothing
                ElseIf TypeOf thisPart.graphicRep Is Part.GraphicalResist AndAlso blnThermalMode = True Then
                    Dim graphThermRes = CType(thisPart.graphicRep, Part.GraphicalResist)
                    Dim tcrp = thisPart.lstThermResPts(0)
                    If tcrp.isThermPipeNode = False And tcrp.thermCnxPartPt IsNot Nothing Then
                        graphThermRes.x1Loc = tcrp.XReal
                        graphThermRes.y1Loc = tcrp.YReal
                    ElseIf tcrp.isThermPipeNode AndAlso tcrp.thermPipeNode IsNot Nothing Then
                        graphThermRes.x1Loc = tcrp.XReal
                        graphThermRes.y1Loc = tcrp.YReal
                    End If
                    tcrp = thisPart.lstThermResPts(1)
                    If tcrp.isThermPipeNode = False And tcrp.thermCnxPartPt IsNot Nothing Then
                        graphThermRes.x2Loc = tcrp.XReal
                        graphThermRes.y2Loc = tcrp.YReal
                    End If

                    If tcrp.isThermPipeNode AndAlso tcrp.thermPipeNode IsNot Nothing Then
                        graphThermRes.x2Loc = tcrp.XReal
                        graphThermRes.y2Loc = tcrp.YReal
                    End If

                    DrawRectangle(imgBackground, graphThermRes.linePen, graphThermRes.midPt.rect)
                    If Not graphThermRes.midPt.isUserMoved Then
                        DrawZigZag(imgBackground, graphThermRes.linePen, graphThermRes.x1Loc, graphThermRes.y1Loc, graphThermRes.x2Loc, graphThermRes.y2Loc)
                    Else
                        Dim xMid As Integer = graphThermRes.xMid
                        Dim yMid As Integer = graphThermRes.yMid
                        DrawZigZag(imgBackground, graphThermRes.linePen, graphThermRes.x1Loc, graphThermRes.y1Loc, xMid, yMid)
                        DrawZigZag(imgBackground, graphThermRes.linePen, xMid, yMid, graphThermRes.x2Loc, graphThermRes.y2Loc)
                    End If

                    graphThermRes = Nothing
                End If

            Next
            g = Nothing

            g = Graphics.FromImage(imgBackground)
            ' Second pass so connection routes lie over every part body; each flow point draws a Z
            ' route to its node or paired point, dotted for boundary-condition parts.
            For Each thisPart As Part In modelToDraw.getCurrWindowParts
                For Each cPt In thisPart.lstFlowCnxPts
                    If cPt.isToCnxFlowNode Then
                        If cPt.cnxFlowNode IsNot Nothing Then
                            Dim node As FlowCnxNode = cPt.cnxFlowNode
                            Dim pn As Pen = pnIdealConnectionLine
                            If thisPart.IsBCPart Then
                                pn = pnBCPortIdealConnectionLine
                            End If
                            DrawIdealConnectionLine(imgBackground, pn, cPt.XReal, cPt.YReal, node.XReal, node.YReal, False)
                        End If
                    Else
                        If cPt.cnxFlowPt IsNot Nothing Then
                            DrawIdealConnectionLine(imgBackground, pnIdealConnectionLine, cPt.XReal, cPt.YReal, cPt.cnxFlowPt.XReal, cPt.cnxFlowPt.YReal, False)
                        End If
                    End If
                Next
                ' The part's boundary-condition link, dotted.
                If thisPart.bcPt IsNot Nothing Then
                    Dim b = thisPart.bcPt
                    If b.cnxPt IsNot Nothing Then

                        DrawIdealConnectionLine(imgBackground, pnBCPortIdealConnectionLine, b.XReal, b.YReal, b.cnxPt.XReal, b.cnxPt.YReal, False)
                    End If

                End If
            Next

            ' Records visited nodes so a node-to-node link is drawn once: A draws to B, and when B
            ' is reached A is already listed and skipped.
            Dim lstDrawnNodes As New List(Of FlowCnxNode)
            For Each node In modelToDraw.getCurrWindowNodes
                For Each cn In node.flowCnxNodes
                    If lstDrawnNodes.Contains(cn) = False Then DrawIdealConnectionLine(imgBackground, pnIdealConnectionLine, node.XReal, node.YReal, cn.XReal, cn.YReal, False)

                Next
                ' Each node is an 8×8 black dot centered on it, in model units.
                FillEllipse(imgBackground, Brushes.Black, New Rectangle(node.XReal - 4, node.YReal - 4, 8, 8))
                lstDrawnNodes.Add(node)
            Next
            g = Nothing

            ' Markers come after all lines so no line covers them.
            If blnPortConnectionMode = True Then
                Dim gP As Graphics = Graphics.FromImage(imgBackground)
                'Draw Part Ports(Connection points)
                Dim PortRadius As Int32 = appInfo.portRadius
                For Each thisPart In modelToDraw.getCurrWindowParts
                    For Each con In thisPart.lstFlowCnxPts
                        ' Inlets get the direction chevron; every other port just the state
                        ' marker.
                        If con.port.inletOutlet = Port.PortInletOutlet.Inlet Then
                            draw_flow_cnx_input(con, PortRadius, imgBackground)
                        Else
                            draw_flow_cnx(con, PortRadius, imgBackground)
                        End If
                    Next
                    'draw temperature ports
                    If blnThermalMode = True Then
                        ' Thermal points are red squares of side 2·PortRadius: outline only when
                        ' unconnected, red fill with a black outline when connected.
                        Dim b As SolidBrush
                        For Each con In thisPart.lstThermPartPts
                            Dim rect As New Rectangle(con.XReal - PortRadius, con.YReal - PortRadius, PortRadius * 2, PortRadius * 2)
                            b = Brushes.Red
                            If GlbUtility.Util.isCnxConnected(con) = False Then
                                DrawRectangle(imgBackground, Pens.Red, rect)
                            Else
                                FillRectangle(imgBackground, b, rect)
                                DrawRectangle(imgBackground, Pens.Black, rect)
                            End If
                        Next
                        For Each con In thisPart.lstThermResPts
                            Dim rect As New Rectangle(con.XReal - PortRadius, con.YReal - PortRadius, PortRadius * 2, PortRadius * 2)
                            b = Brushes.Red
                            ' A resistor end counts as connected when it is attached to a part
                            ' point or to a pipe node matching its isThermPipeNode flag; otherwise
                            ' it gets the red outline and the loop moves on.
                            If con.isThermPipeNode = False AndAlso con.thermCnxPartPt IsNot Nothing Then
                            ElseIf con.isThermPipeNode AndAlso con.thermPipeNode IsNot Nothing Then
                            Else
                                DrawRectangle(imgBackground, Pens.Red, rect)
                                Continue For
                            End If
                            FillRectangle(imgBackground, b, rect)
                            DrawRectangle(imgBackground, Pens.Black, rect)

                        Next

                        For Each con In thisPart.lstThermPipePts
                            Dim rect As New Rectangle(con.XReal - PortRadius, con.YReal - PortRadius, PortRadius * 2, PortRadius * 2)
                            b = Brushes.Red
                            ' Pipe thermal points count as connected when at least one resistor
                            ' end is attached.
                            If con.thermalCnxResPts.Count > 0 Then
                                FillRectangle(imgBackground, b, rect)
                                DrawRectangle(imgBackground, Pens.Black, rect)
                            Else
                                DrawRectangle(imgBackground, Pens.Red, rect)
                            End If
                        Next
                    End If

                Next
                gP = Nothing
            End If
            Dim blnResultsIncluded As Boolean = False
            ' Result values and contours only when results exist; draw_labels relies on this,
            ' since it reads CMod.results without checking.
            If CMod.results IsNot Nothing Then blnResultsIncluded = True
            draw_labels(blnResultsIncluded)
            If blnResultsIncluded AndAlso appInfo.isDrawContour Then
                DrawFBResults(modelToDraw)
            End If
            ' The selection overlay comes last so it reflects the positions just drawn.
            draw_selected()

            GlbUtility.Util.RefreshPic()

        End Sub
        ''' <summary>
        ''' Tints a part icon by its result when contours are on and a result mode is active. The
        ''' mode picks a value from the part's flow-bar result, or in Temperature mode from its
        ''' capacitance result; getEltColor maps it to a color, and an HSL filter built from that
        ''' color's hue replaces img_ with the filtered image. A None mode, missing results or a
        ''' part without a result leave img_ unchanged.
        ''' </summary>
        Public Sub PaintPartIconWithResultColor(ByVal prt_ As Part, ByRef img_ As Image)
            If appInfo.isDrawContour = False Then Return
            Select Case resultMode
                Case EnumResultMode.None
                Case Else
                    If CMod.results Is Nothing Then
                        Return
                    Else
                        If CMod.results.fbMdlInpAssocs.ContainsKey(prt_.GlobalKey) Then
                            Dim fbResultIndex As Integer = CMod.results.fbMdlInpAssocs(prt_.GlobalKey)
                            Dim fbResult As FlowbarResult = CMod.results.flowbarResults(fbResultIndex)
                            Dim val As Single
                            ' A mode not listed here leaves val at 0.
                            Select Case resultMode
                                Case EnumResultMode.Temperature
                                    val = fbResult.getTemp
                                Case EnumResultMode.Pressure
                                    val = fbResult.getPressure
                                Case EnumResultMode.Velocity
                                    val = fbResult.getVelocity
                                Case EnumResultMode.FlowRate
                                    val = fbResult.getFlowRate
                                Case EnumResultMode.MassFlowRate
                                    val = fbResult.getMassFlowRate
                                Case EnumResultMode.EnthFlowRate
                                    val = fbResult.getEnthFlowRate
                            End Select

                            Dim cl As Color = getEltColor(val)

                            Dim hsl As Double = HSLFilter.GetHueFromRGB(cl.R, cl.G, cl.B)
                            Dim transf As New HSLFilter
                            transf.Hue = hsl
                            transf.Saturation = 0
                            transf.Lightness = 0
                            img_ = transf.ExecuteFilter(img_)
                        ElseIf resultMode = EnumResultMode.Temperature AndAlso CMod.results.capMdlInpAssocs.ContainsKey(prt_.GlobalKey) Then
                            Dim capResultIndex As Integer = CMod.results.capMdlInpAssocs(prt_.GlobalKey)
                            Dim capResult As CapacitanceResult = CMod.results.capacitanceResults(capResultIndex)
                            Dim val As Single
                            val = capResult.getTemp
                            Dim cl As Color = getEltColor(val)
                            Dim hsl As Double = HSLFilter.GetHueFromRGB(cl.R, cl.G, cl.B)
                            Dim transf As New HSLFilter
                            transf.Hue = hsl
                            transf.Saturation = 0
                            transf.Lightness = 0
                            img_ = transf.ExecuteFilter(img_)
                        End If
                    End If
            End Select

        End Sub
        ''' <summary>
        ''' Writes each part's display name beside it, skipping thermal resistors, and when results
        ''' are requested appends the value for the current mode in parentheses, e.g. a label P1
        ''' with a pressure of 12.5 becomes "P1 (12.5)". Flow-bar values come from the result
        ''' getters as they are; endpoint and capacitance values are stored in SI and converted to
        ''' the chosen result units first. blnIncludeResults may only be True when CMod.results
        ''' exists.
        ''' </summary>
        Public Sub draw_labels(ByVal blnIncludeResults As Boolean)
            Dim fnt As Font = formSystemDisplay.Font
            Dim brsh As Brush = Brushes.Black
            Dim blnTempImg As Boolean = False
            Dim imgBackground As Image
            If blnTempImg Then
                If DrawWindowPicBox.Image Is Nothing Then Return
                imgBackground = DrawWindowPicBox.Image
            Else
                If DrawWindowPicBox.BackgroundImage Is Nothing Then Return
                imgBackground = DrawWindowPicBox.BackgroundImage
            End If

            For Each prt In modelToDraw.getCurrWindowParts
                If TypeOf prt.graphicRep Is Part.GraphicalResist Then Continue For
                Dim ptLoc As Point = getPartDisplayLocation(prt)
                Dim labelStr As String = GlbUtility.Util.getPartDisplayName(prt)
                If blnIncludeResults AndAlso resultMode <> EnumResultMode.None Then
                    ' Flow bars and thermo parts other than InletOutletThermo look up a flow-bar
                    ' result.
                    If prt.pType = PartTypeEnum.FlowBar OrElse (prt.IsThermoPart AndAlso prt.pType <> PartTypeEnum.InletOutletThermo) Then
                        If CMod.results.fbMdlInpAssocs.ContainsKey(prt.GlobalKey) Then
                            Dim fbIndex As Integer = CMod.results.fbMdlInpAssocs(prt.GlobalKey)
                            Dim fbResult As FlowbarResult = CMod.results.flowbarResults(fbIndex)
                            Select Case resultMode
                                Case EnumResultMode.Temperature
                                    Dim temp As Single = fbResult.getTemp
                                    labelStr += " (" & temp & ")"
                                Case EnumResultMode.Pressure
                                    Dim pres As Single = fbResult.getPressure
                                    labelStr += " (" & pres & ")"
                                Case EnumResultMode.Velocity
                                    Dim vel As Single = fbResult.getVelocity
                                    labelStr += " (" & vel & ")"
                                Case EnumResultMode.FlowRate
                                    Dim flowRate As Single = fbResult.getFlowRate
                                    labelStr += " (" & flowRate & ")"
                                Case EnumResultMode.MassFlowRate
                                    Dim massFlowRate As Single = fbResult.getMassFlowRate
                                    labelStr += " (" & massFlowRate & ")"
                                Case EnumResultMode.EnthFlowRate
                                    Dim enthFlowRate As Single = fbResult.getEnthFlowRate
                                    labelStr += " (" & enthFlowRate & ")"
                            End Select
                        End If
                    ElseIf prt.pType = PartTypeEnum.EndPoint Then
                        ' Endpoints show only temperature or pressure.
                        If CMod.results.epMdlInpAssocs.ContainsKey(prt.GlobalKey) Then
                            Dim epIndex As Integer = CMod.results.epMdlInpAssocs(prt.GlobalKey)
                            Dim epResult As EndpointResult = CMod.results.endpointResults(epIndex)
                            Select Case resultMode
                                Case EnumResultMode.Temperature
                                    Dim temp As Single = epResult.temperature
                                    temp = GlbUtility.Util.Get_Value_From_SI(temp, appInfo.resTempUnit)
                                    labelStr += " (" & temp & ")"
                                Case EnumResultMode.Pressure
                                    Dim pres As Single = epResult.pressure
                                    pres = GlbUtility.Util.Get_Value_From_SI(pres, appInfo.resPresUnit)
                                    labelStr += " (" & pres & ")"
                            End Select
                        End If
                    ElseIf prt.pType = PartTypeEnum.Capacitance OrElse prt.pType = PartTypeEnum.ThermalPort Then
                        ' Capacitances and thermal ports show only temperature.
                        If CMod.results.capMdlInpAssocs.ContainsKey(prt.GlobalKey) Then
                            Dim capIndex As Integer = CMod.results.capMdlInpAssocs(prt.GlobalKey)
                            Dim capResult As CapacitanceResult = CMod.results.capacitanceResults(capIndex)
                            Select Case resultMode
                                Case EnumResultMode.Temperature
                                    Dim temp As Single = capResult.temperature
                                    temp = GlbUtility.Util.Get_Value_From_SI(temp, appInfo.resTempUnit)
                                    labelStr += " (" & temp & ")"
                            End Select
                        End If
                    End If
                End If
                ' Every non-resistor part gets its name, with or without a value; DrawString
                ' scales the anchor and adds the white halo.
                DrawString(imgBackground, labelStr, fnt, brsh, ptLoc.X, ptLoc.Y)
            Next
        End Sub
        ''' <summary>
        ''' Labels each flow bar of CMod's window with its temperature at the middle node, e.g. 5
        ''' nodes gives index Floor(2.5) = 2. Reads CMod rather than modelToDraw and needs
        ''' CMod.results to exist.
        ''' </summary>
        Public Sub draw_results()
            Dim fnt As Font = formSystemDisplay.Font
            Dim brsh As Brush = Brushes.Black
            Dim blnTempImg As Boolean = False
            Dim imgBackground As Image
            If blnTempImg Then
                If DrawWindowPicBox.Image Is Nothing Then Return
                imgBackground = DrawWindowPicBox.Image
            Else
                If DrawWindowPicBox.BackgroundImage Is Nothing Then Return
                imgBackground = DrawWindowPicBox.BackgroundImage
            End If
            For Each prt In CMod.getCurrWindowParts
                If prt.pType = PartTypeEnum.FlowBar AndAlso CMod.results.fbMdlInpAssocs.ContainsKey(prt.GlobalKey) Then

                    Dim ptLoc As Point = getPartDisplayLocation(prt)


                    Dim fbIndex As Integer = CMod.results.fbMdlInpAssocs(prt.GlobalKey)
                    Dim fbResult As FlowbarResult = CMod.results.flowbarResults(fbIndex)
                    DrawString(imgBackground, fbResult.temp(Math.Floor(fbResult.numberNodes * 0.5)), fnt, brsh, ptLoc.X, ptLoc.Y)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Label anchor in model units: 5 right of an icon's right edge and 10 above its top, e.g.
        ''' xLoc 100, width 40, yLoc 50 gives (145,40). For a flow line, 20 above the midpoint of
        ''' its ends, e.g. (0,0)-(100,30) gives (50,-5), unless its first thermal pipe point was
        ''' moved by the user, then 20 above that point. Any other graphic gets (0,0).
        ''' </summary>
        Public Function getPartDisplayLocation(ByVal prt As Part) As Point
            If TypeOf prt.graphicRep Is Part.GraphicalIcon Then
                Dim icn = CType(prt.graphicRep, Part.GraphicalIcon)
                Dim pnt As New Point(icn.xLoc + icn.width + 5, icn.yLoc - 10)
                Return pnt
            ElseIf TypeOf prt.graphicRep Is Part.GraphicalFlow Then
                Dim icn = CType(prt.graphicRep, Part.GraphicalFlow)
                If prt.lstThermPipePts.Count > 0 Then
                    Dim thpp = prt.lstThermPipePts(0)
                    If thpp.isUserMoved Then
                        Dim pnt As New Point(thpp.x, thpp.y - 20)
                        Return pnt
                    End If
                End If
                Dim pnt2 As New Point(((icn.x1Loc + icn.x2Loc) / 2), ((icn.y1Loc + icn.y2Loc) / 2) - 20)
                Return pnt2
            End If

            Dim pnt3 As Point
            Return pnt3
        End Function
        'This needs to be optimized a lot!!!
        Public Sub draw_accepted_ports(ByVal pt1 As Cnx, ByVal pt2 As Cnx, Optional ByVal blnClear As Boolean = True)
            ' Previews an accepted connection on the overlay: optionally clears it, marks both
            ' points in green and joins them with a 3-wide green line. Passing blnClear False adds
            ' to what the overlay already shows.
            Dim imgBackground As Image
            Dim pn As New Pen(Color.Black)
            Dim blnTempImg As Boolean = True
            If blnTempImg Then
                imgBackground = DrawWindowPicBox.Image
            Else
                imgBackground = DrawWindowPicBox.BackgroundImage
            End If

            If blnClear Then
                Dim g As Graphics = Graphics.FromImage(imgBackground)
                g.Clear(Color.Transparent)
            End If
            draw_cnx(pt1, imgBackground, Brushes.Green)
            draw_cnx(pt2, imgBackground, Brushes.Green)
            Dim g1 As Graphics = Graphics.FromImage(imgBackground)
            Dim pn2 As New Pen(Color.Green)
            pn2.Width = 3
            DrawLine(imgBackground, pn2, pt1.XReal, pt1.YReal, pt2.XReal, pt2.YReal, False)
            g1 = Nothing
            GlbUtility.Util.RefreshPic()
        End Sub
        ''' <summary>
        ''' Flow points are drawn with their port shape in green, ignoring b; other connection kinds
        ''' become an ellipse filled with b and outlined in black.
        ''' </summary>
        Public Sub draw_cnx(ByVal pt1 As Cnx, ByVal img As Image, ByVal b As Brush)
            Dim g As Graphics = Graphics.FromImage(img)
            If TypeOf pt1 Is FlowCnxPt Then
                DrawPortShape(pt1, img, Color.Green, appInfo.portRadius, True, True)
            Else
                FillEllipse(img, b, pt1.rect)
                DrawEllipse(img, Pens.Black, pt1.rect)
            End If
            g = Nothing
        End Sub
        ''' <summary>
        ''' Draws the dotted rubber-band line from the selected connection to the mouse on the
        ''' overlay without clearing it. endPt is in pixels, so it is divided by zoomScale into
        ''' model units that DrawLine scales back: at zoom 2 a mouse at (200,100) becomes (100,50)
        ''' and is drawn at (200,100).
        ''' </summary>
        Public Sub draw_temp_cnx_line()
            If cnxSelected Is Nothing Then Exit Sub
            Dim img As Image = getImage(True)
            Dim pn As New Pen(Color.Black)
            Dim g As Graphics = Graphics.FromImage(img)
            pn.DashStyle = Drawing2D.DashStyle.Dot
            DrawLine(img, pn, cnxSelected.XReal, cnxSelected.YReal, endPt.X / zoomScale, endPt.Y / zoomScale, False)
            g = Nothing
        End Sub
        ''' <summary>
        ''' temp True gives the overlay Image, shown above; False gives the background layer.
        ''' </summary>
        Public Function getImage(Optional ByVal temp As Boolean = False) As Image
            If temp = False Then
                Return DrawWindowPicBox.BackgroundImage
            Else
                Return DrawWindowPicBox.Image
            End If
        End Function
        ''' <summary>
        ''' Overlay cleared to transparent so the background shows through.
        ''' </summary>
        Public Sub ClearTempImage()
            Dim img As Image = getImage(True)
            Dim g As Graphics = Graphics.FromImage(img)
            g.Clear(Color.Transparent)
            g = Nothing
        End Sub
        ''' <summary>
        ''' Background cleared to white, the canvas color.
        ''' </summary>
        Public Sub ClearPermImage()
            Dim img As Image = getImage()
            Dim g As Graphics = Graphics.FromImage(img)
            g.Clear(Color.White)
            g = Nothing
        End Sub
        Public Sub ClearDrawingWindow()
            ' The picture box is bound and its two bitmaps are made on the first call, and again
            ' when the bound box has lost its image (Mono drops it when the box is closed). They
            ' take the box's size at that moment.
            If DrawWindowPicBox Is Nothing OrElse DrawWindowPicBox.Image Is Nothing Then
                DrawWindowPicBox = DrawWindow.picbox
                If DrawWindowPicBox.BackgroundImage Is Nothing OrElse DrawWindowPicBox.Image Is Nothing Then
                    DrawWindowPicBox.Image = New Bitmap(DrawWindowPicBox.Width, DrawWindowPicBox.Height)
                    DrawWindowPicBox.BackgroundImage = New Bitmap(DrawWindowPicBox.Width, DrawWindowPicBox.Height)
                End If
            End If
            ' Both layers are wiped and the box repainted, leaving an empty white canvas.
            ClearTempImage()
            ClearPermImage()
            GlbUtility.Util.RefreshPic()
        End Sub

        ''' <summary>
        ''' Picks the zoom that fits the whole canvas inside the window with a 5-pixel margin,
        ''' taking the smaller of the width and height ratios. Example: window 805×605 and canvas
        ''' 1000×500 give 0.8 and 1.2, so 0.8, and the picture box becomes 800×400. Works on
        ''' ModifyingModel's canvas and sets currDraw's zoom.
        ''' </summary>
        Public Sub FitZoom()
            Dim fullHeight As Integer = DrawWindow.Height - 5
            Dim fullWidth As Integer = DrawWindow.Width - 5
            Dim modelHeight, modelWidth As Single
            modelHeight = ModifyingModel.modelVariables.CanvasHeight
            modelWidth = ModifyingModel.modelVariables.CanvasWidth

            Dim scale As Single

            Dim scaleW As Single = fullWidth / modelWidth
            Dim scaleH As Single = fullHeight / modelHeight
            If scaleW > scaleH Then
                scale = scaleH
            Else
                scale = scaleW
            End If

            currDraw.zoomScale = scale
            ' The box is sized to the scaled canvas before PositionResizePanels runs with both
            ' flags True.
            DrawWindowPicBox.Height = ModifyingModel.modelVariables.CanvasHeight * scale
            DrawWindowPicBox.Width = ModifyingModel.modelVariables.CanvasWidth * scale

            DrawWindow.PositionResizePanels(True, True)
        End Sub
        ''' <summary>
        ''' Moves the model and resizes the canvas so the drawn content fills it with a 12.5% margin
        ''' on each side, then resizes the box and redraws.
        ''' </summary>
        Public Sub FitToModel()
            ' Sentinels: if getXYMinMaxOfModel leaves yt at MinValue nothing was found, and the
            ' method returns without changes.
            Dim xl As Integer = Integer.MaxValue
            Dim xr As Integer = Integer.MinValue
            Dim yb As Integer = Integer.MaxValue
            Dim yt As Integer = Integer.MinValue

            Dim modelDrawRect As Single
            Dim w As Single
            Dim h As Single


            Dim mdl As Model = modelToDraw
            mdl.getXYMinMaxOfModel(xl, xr, yb, yt)

            If yt = Integer.MinValue Then Return

            h = yt - yb
            w = xr - xl

            modelDrawRect = 1.25
            ' Example: xl 100 and xr 500 give w 400; drawXOff = 400·0.125 − 100 = −50, so the
            ' content moves to 50..450 on a 500-wide canvas.
            Dim drawXOff As Single = (w * (modelDrawRect - 1) / 2) - xl
            Dim drawYOff As Single = (h * (modelDrawRect - 1) / 2) - yb


            h *= modelDrawRect
            w *= modelDrawRect

            ' Content with no extent in either direction leaves the model and canvas untouched.
            If w = 0 OrElse h = 0 Then Return
            ' MoveEverything shifts the model by the offsets before the new canvas size is stored.
            mdl.MoveEverything(drawXOff, drawYOff)
            mdl.modelVariables.CanvasWidth = w
            mdl.modelVariables.CanvasHeight = h
            ' blnZoom True sizes the box to the new canvas at the current zoom.
            currDraw.UpdateForNewZoomOrCanvasSize(False, True)
            draw_objects()
        End Sub

        ''' <summary>
        ''' Model-to-pixel conversions; the From variants divide by zoomScale to turn pixels back
        ''' into model units, e.g. zoom 1.5 maps 100 to 150 and back.
        ''' </summary>
        Public Function getXAdjValue(ByVal x As Integer) As Single
            Return x * zoomScale
        End Function
        Public Function getYAdjValue(ByVal y As Integer) As Single
            Return y * zoomScale
        End Function
        Public Function getXAdjValue(ByVal x As Single) As Single
            Return x * zoomScale
        End Function
        Public Function getYAdjValue(ByVal y As Single) As Single
            Return y * zoomScale
        End Function
        Public Function getXFromAdjValue(ByVal x As Single) As Single
            Return x / zoomScale
        End Function
        Public Function getYFromAdjValue(ByVal y As Single) As Single
            Return y / zoomScale
        End Function

        ''' <summary>
        ''' Clears the parts list through partSelected and both connection slots;
        ''' lstCnxNodesSelected and connectedSelected keep their contents.
        ''' </summary>
        Public Sub Clear_Selected()
            partSelected = Nothing
            cnxSelected = Nothing
            cnxSelected2nd = Nothing
        End Sub
        ''' <summary>
        ''' True only when the first selected part and both connection slots are empty;
        ''' lstCnxNodesSelected is not consulted.
        ''' </summary>
        Public Function None_Selected() As Boolean
            If partSelected Is Nothing Then
                If cnxSelected Is Nothing Then
                    If cnxSelected2nd Is Nothing Then
                        Return True
                    End If
                End If
            End If
            Return False
        End Function

        ''' <summary>
        ''' Rectangle overload: buffer widens only the right and bottom edges, e.g. rect
        ''' (10,10,20,20) with buffer 2 accepts X strictly between 10 and 32.
        ''' </summary>
        Public Function isPointInRect(ByVal ptX As Integer, ByVal ptY As Integer, ByVal rect As Rectangle, Optional ByVal DontScale As Boolean = False, Optional ByVal buffer As Integer = 0) As Boolean
            Return isPointInRect(ptX, ptY, rect.X, rect.Y, rect.X + rect.Width + buffer, rect.Y + rect.Height + buffer, DontScale)
        End Function

        ''' <summary>
        ''' Strict test: a point exactly on an edge is outside. Unless DontScale is set the
        ''' rectangle is converted to pixels, so the point must already be in pixels; with DontScale
        ''' both must share a space, as in setConnectedSelected where both are model units.
        ''' </summary>
        Public Function isPointInRect(ByVal ptX As Integer, ByVal ptY As Integer, ByVal rX1 As Integer, ByVal rY1 As Integer, ByVal rX2 As Integer, ByVal rY2 As Integer, Optional ByVal DontScale As Boolean = False) As Boolean
            Dim retVal As Boolean = False
            If DontScale = False Then
                ScaleAndOffset(rX1, rY1, rX2, rY2)
            End If
            If rX1 < ptX AndAlso rY1 < ptY AndAlso rX2 > ptX AndAlso rY2 > ptY Then
                retVal = True
            End If

            Return retVal
        End Function


        ''' <summary>
        ''' Hit test for a line of given width: the segment is scaled to pixels, the point is
        ''' projected along the longer axis, and its distance from the line on the other axis is
        ''' compared with half the width plus 2. Example: line (0,0)-(100,20), width 4, zoom 1,
        ''' point (50,12): buff is 2, the line's Y at X=50 is 10, off by 2, within 4, so True.
        ''' </summary>
        Public Function isPointInLine(ByVal ptX As Integer, ByVal ptY As Integer, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer, ByVal width As Integer) As Boolean
            ScaleAndOffset(X1, Y1, X2, Y2)
            width = CInt(width * zoomScale)

            Dim retVal As Boolean = False
            ' At least 1 pixel of tolerance even for thin lines.
            Dim buff As Integer = CInt(Math.Max(1, width / 2))
            ' Projecting along the longer axis keeps the divisor nonzero; a zero-length segment
            ' lands in the second branch, where the division yields NaN and the test fails.
            If Math.Abs(X2 - X1) > Math.Abs(Y2 - Y1) Then
                Dim xMin As Integer
                Dim xMax As Integer
                If X1 < X2 Then
                    xMin = X1
                    xMax = X2
                Else
                    xMin = X2
                    xMax = X1
                End If
                If ptX - buff < xMax AndAlso ptX + buff > xMin Then
                    Dim mdlY As Single = ((ptX - X1) / (X2 - X1) * (Y2 - Y1)) + Y1
                    If Math.Abs(mdlY - ptY) <= buff + 2 Then Return True
                End If
            Else
                Dim yMin As Integer
                Dim yMax As Integer
                If Y1 < Y2 Then
                    yMin = Y1
                    yMax = Y2
                Else
                    yMin = Y2
                    yMax = Y1
                End If
                If ptY - buff < yMax AndAlso ptY + buff > yMin Then
                    Dim mdlX As Single = ((ptY - Y1) / (Y2 - Y1) * (X2 - X1)) + X1
                    If Math.Abs(mdlX - ptX) <= buff + 2 Then Return True
                End If
            End If
            Return retVal
        End Function

        ''' <summary>
        ''' Returns the port of the first unconnected flow point whose square of radius portRadius
        ''' contains the given pixel position, in part order, or Nothing; connected points are
        ''' skipped so only free ports can be picked.
        ''' </summary>
        Private Function selectPort(ByVal x_ As Integer, ByVal y_ As Integer) As Port
            Dim retval As Port = Nothing
            Dim PortRadius As Int32 = appInfo.portRadius
            For Each prt In modelToDraw.getCurrWindowParts
                For Each cp In prt.lstFlowCnxPts
                    If GlbUtility.Util.isCnxConnected(cp) = False AndAlso isPointInRect(x_, y_, cp.XReal - PortRadius, cp.YReal - PortRadius, cp.XReal + PortRadius, cp.YReal + PortRadius, False) Then
                        Return cp.port
                    End If
                Next
            Next
            Return retval
        End Function

        ''' <summary>
        ''' Collects what should move with the dragged parts. For an icon, a node lying within one
        ''' of the icon's port rectangles is included, together with that node's other points on
        ''' line-type parts that lie within the node's rectangle, so pipe ends sitting on the node
        ''' follow. For a flow part, the nodes its adjacent ends attach to are added once. Directly
        ''' selected nodes are appended last, skipping any already present.
        ''' </summary>
        Public Sub setConnectedSelected(ByVal lstParts As List(Of Part))

            connectedSelected = New List(Of Object)
            For Each prt In lstParts
                If TypeOf prt.graphicRep Is Part.GraphicalIcon Then
                    For Each con In prt.lstFlowCnxPts
                        If con.cnxFlowNode IsNot Nothing AndAlso isPointInRect(con.cnxFlowNode.XReal, con.cnxFlowNode.YReal, con.rect, True, 0) Then
                            connectedSelected.Add(con.cnxFlowNode)
                            For Each pt2 In con.cnxFlowNode.flowCnxPts
                                If Object.ReferenceEquals(con, pt2) = False AndAlso TypeOf pt2.part.graphicRep Is Part.GraphicalLine AndAlso isPointInRect(pt2.XReal, pt2.YReal, con.cnxFlowNode.rect, True, 0) Then
                                    connectedSelected.Add(pt2)
                                End If
                            Next
                        End If
                    Next
                ElseIf TypeOf prt.graphicRep Is Part.GraphicalFlow Then

                    For Each con In prt.lstFlowCnxPts
                        If con.isAdjacent = True AndAlso con.isToCnxFlowNode = True AndAlso con.cnxFlowNode IsNot Nothing AndAlso connectedSelected.Contains(con.cnxFlowNode) = False Then
                            connectedSelected.Add(con.cnxFlowNode)
                        End If
                    Next
                End If
            Next
            For Each cn In lstCnxNodesSelected
                If connectedSelected.Contains(cn) = False Then connectedSelected.Add(cn)
            Next
        End Sub
        ''' <summary>
        ''' Stores the flag only; nothing is redrawn.
        ''' </summary>
        Public Sub changeConnectionMode(ByVal onConnection_ As Boolean)
            blnCnxNodeConnectionMode = onConnection_
        End Sub
        ''' <summary>
        ''' Redraws immediately, since thermal items appear or vanish with this flag.
        ''' </summary>
        Public Sub changeThermalMode(ByVal onThermal_ As Boolean)
            blnThermalMode = onThermal_
            'turn off and on thermal sim
            draw_objects()
        End Sub
        ''' <summary>
        ''' Takes effect at the next draw_selected.
        ''' </summary>
        Public Sub changeMovePipesMode(ByVal onMovePipes_ As Boolean)
            blnMovePipesMode = onMovePipes_
        End Sub
        ''' <summary>
        ''' Deletes the selected parts, or if there are none the selected connection, after a Yes/No
        ''' confirmation; answering No returns before the selection is cleared. Each deletion is
        ''' passed to DoCmd with a label, then the selection is cleared and the model redrawn, which
        ''' also happens when nothing was selected.
        ''' </summary>
        Public Sub DeleteSelected()
            If lstPartsSelected.Count > 0 Then
                If MsgBox("Are you sure you would like to delete this part(s)?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Return
                ' Walks backwards so the indices of remaining entries stay valid should Delete
                ' remove parts from this list.
                For i As Integer = lstPartsSelected.Count - 1 To 0 Step -1
                    lstPartsSelected(i).Delete()
                Next
                lstPartsSelected.Clear()
                GlbUtility.Util.DoCmd("Deleted Part(s)", True)
            ElseIf cnxSelected IsNot Nothing Then
                If MsgBox("Are you sure you would like to delete this connection(s)?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Return
                ' Dispatch on the concrete connection type; a kind not listed is not deleted,
                ' though DoCmd is still called.
                If TypeOf cnxSelected Is FlowCnxPt Then

                    Dim cnxPt As FlowCnxPt = cnxSelected
                    cnxPt.Delete()
                ElseIf TypeOf cnxSelected Is FlowCnxNode Then
                    Dim cnxNode As FlowCnxNode = cnxSelected
                    cnxNode.Delete()
                ElseIf TypeOf cnxSelected Is ThermalCnxPartPt Then
                    Dim cnxNode As ThermalCnxPartPt = cnxSelected
                    cnxNode.Delete()
                ElseIf TypeOf cnxSelected Is ThermalCnxResPt Then
                    Dim cnxNode As ThermalCnxResPt = cnxSelected
                    cnxNode.Delete()
                ElseIf TypeOf cnxSelected Is ThermalPipePt Then
                    Dim cnxNode As ThermalPipePt = cnxSelected
                    cnxNode.Delete()
                ElseIf TypeOf cnxSelected Is ThermalResMidPt Then
                    Dim cnxNode As ThermalResMidPt = cnxSelected
                    cnxNode.Delete()
                End If
                GlbUtility.Util.DoCmd("Deleted Connection", True)
            End If
            Clear_Selected()
            draw_objects()
        End Sub

#Region "Zoom Changes"
        ''' <summary>
        ''' Adds the step to currDraw's zoom and applies it only while the result stays above 0.05,
        ''' so the scale never reaches 0 or goes negative; e.g. at 0.1 a ZoomOut would give about 0
        ''' and is ignored.
        ''' </summary>
        Public Sub Zoom(ByVal scaleChange As Single)
            Dim newScale As Single = currDraw.zoomScale + scaleChange
            If newScale > 0.05 Then
                currDraw.zoomScale = newScale
                UpdateForNewZoomOrCanvasSize(True, True)

            End If
        End Sub

        'if zoom is triggered separately than model width will need to be scaled
        'if zoom triggered by after fitting part in picture box then calc scale to fit then handle rest same as zoom
        Public Sub UpdateForNewZoomOrCanvasSize(ByVal blnDraw As Boolean, ByVal blnZoom As Boolean)

            ' With blnZoom the box takes the canvas size times the zoom; without it the canvas
            ' size itself, which matches the drawing only at zoom 1 as ResetZoom sets.
            If blnZoom Then
                DrawWindowPicBox.Height = ModifyingModel.modelVariables.CanvasHeight * currDraw.zoomScale
                DrawWindowPicBox.Width = ModifyingModel.modelVariables.CanvasWidth * currDraw.zoomScale
            Else
                DrawWindowPicBox.Height = ModifyingModel.modelVariables.CanvasHeight
                DrawWindowPicBox.Width = ModifyingModel.modelVariables.CanvasWidth
            End If

            ' Both flags are passed on so the panels can reposition and optionally redraw.
            DrawWindow.PositionResizePanels(blnDraw, blnZoom)
        End Sub
        ''' <summary>
        ''' Back to 1:1, with the box sized to the canvas.
        ''' </summary>
        Public Sub ResetZoom()
            currDraw.zoomScale = 1
            UpdateForNewZoomOrCanvasSize(True, False)


        End Sub
        ''' <summary>
        ''' Steps of 0.1 per call, e.g. 1.0 to 1.1, through the same floor check as Zoom.
        ''' </summary>
        Public Sub ZoomIn()
            Zoom(0.1)
        End Sub

        Public Sub ZoomOut()
            Zoom(-0.1)
        End Sub
#End Region
    End Class

    ''' <summary>
    ''' Background picture of a model: its path and placement are serialized, the loaded image is
    ''' not and is reloaded from the path on demand.
    ''' </summary>
    <Serializable()> _
    Public Class BackImage
        Private _imgLocation As String
        ''' <summary>
        ''' Excluded from both binary and XML serialization; the img getter reloads it.
        ''' </summary>
        <NonSerialized()> <Xml.Serialization.XmlIgnore()> _
        Private _img As Drawing.Image
        Public xLoc As Integer
        Public yLoc As Integer
        Public width As Integer
        Public height As Integer

        Public Sub New()
        End Sub
        ''' <summary>
        ''' Setting the path loads the image straight away.
        ''' </summary>
        Public Property imgLocation() As String
            Get
                Return _imgLocation
            End Get
            Set(ByVal value_ As String)
                _imgLocation = value_
                _img = GlbUtility.Util.getImageFromFile(_imgLocation)

            End Set
        End Property
        <Xml.Serialization.XmlIgnore()> _
        Public ReadOnly Property img() As Drawing.Image
            Get
                ' After deserialization _img is Nothing, so the first access loads it from
                ' imgLocation.
                If _img Is Nothing Then
                    _img = GlbUtility.Util.getImageFromFile(imgLocation)
                End If
                Return _img
            End Get
        End Property
        ''' <summary>
        ''' Placement in model units, scaled when DrawImage paints it.
        ''' </summary>
        Public ReadOnly Property rect() As Rectangle
            Get
                Return New Rectangle(xLoc, yLoc, width, height)
            End Get
        End Property
    End Class
End Module

Imports System.Drawing
Imports System.Reflection
Imports System.Threading.Tasks
Imports System.Windows.Forms
Imports ELBEVEL
Imports ELBEVEL.GlbParts
Imports ELBEVEL.GlbConnections

''' <summary>
''' The canvas jobs, driven through the full model window's own mouse, key and drop handlers on a
''' new model, with the default part types in the library.
''' </summary>
Public Class JobsCanvasTests
    ''' <summary>
    ''' The program's main form, made anew for each test by StartProgram in the constructor, since
    ''' xUnit creates one instance of the class per test.
    ''' </summary>
    Private ReadOnly frm As formSystemDisplay
    ''' <summary>
    ''' The drawing control of the full model window, read after that window is shown; every Fire
    ''' call invokes one of its handlers.
    ''' </summary>
    Private ReadOnly dw As ctlDrawWindow

    ''' <summary>
    ''' The main form is never shown; its dock panel shows in a form of the test, so that docks
    ''' close as on screen (a dock that never showed is disposed without its closing events).
    ''' </summary>
    Private Shared host As Form

    ''' <summary>
    ''' Each test starts from the same state: a started program, the shared host form, a part
    ''' library that has the default types, and a new empty model whose full model window is shown.
    ''' </summary>
    Public Sub New()
        frm = StartProgram()
        ' host is Shared, so only the first instance moves its form's dock panel into a new
        ' visible form; later instances find it already set and reuse it.
        If host Is Nothing Then
            host = New Form With {.Size = New Size(1000, 800)}
            host.Controls.Add(frm.DockPanel1)
            host.Show()
        End If
        ' The library check means CreateDefaultParts and LoadParts run only while no "flowbar"
        ' type exists, so later tests skip them.
        If Not GlbInterfaceSetup.iSetup.partTypes.Any(Function(t) t.Name = "flowbar") Then
            frm.CreateDefaultParts()
            GlbLoadSave.LoadParts()
        End If
        ' What New Model runs after its file dialog.
        GlbMain.NewModel()
        ' The drawing is cleared before the full model window is shown, and dw is read only after
        ' that, so it refers to the window this test works on.
        GlbDraw.currDraw.ClearDrawingWindow()
        frm.ShowFullModelWindow()
        dw = GlbMain.DrawWindow
    End Sub

    Private Sub Fire(ByVal handler As String, ByVal e As EventArgs)
        ' A private instance handler of ctlDrawWindow is looked up by name and invoked with dw as
        ' both target and sender, as the real event would do; a misspelt name makes GetMethod
        ' return Nothing and the Invoke call then throws.
        GetType(ctlDrawWindow).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dw, {dw, e})
    End Sub
    Private Sub Mouse(ByVal what As String, ByVal x As Integer, ByVal y As Integer, Optional ByVal btn As MouseButtons = MouseButtons.Left)
        ' The handler name is built from what, so "Down" calls picbox_MouseDown; the event has one
        ' click and no wheel delta, at canvas coordinates.
        Fire("picbox_Mouse" & what, New MouseEventArgs(btn, 1, x, y, 0))
    End Sub
    Private Sub Drag(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        ' A drag is one press, a single move straight to the end point and a release, so the
        ' handlers never see any points in between.
        Mouse("Down", x1, y1)
        Mouse("Move", x2, y2)
        Mouse("Up", x2, y2)
    End Sub
    ''' <summary>Drops a library item with the cursor at (x, y) of the canvas.</summary>
    Private Function Drop(ByVal name As String, ByVal x As Integer, ByVal y As Integer) As Part
        ' The library type's id is sent as text data, as a drag from the library carries it; First
        ' throws when no type has that name.
        Dim key As String = GlbInterfaceSetup.iSetup.partTypes.First(Function(t) t.Name = name).id
        Dim data As New DataObject(DataFormats.Text, key)
        ' The real cursor is moved to the screen point of (x, y) and the event also carries x and
        ' y, so the handlers get the drop point whichever of the two they read.
        Cursor.Position = dw.PointToScreen(New Point(x, y))
        Dim e As New DragEventArgs(data, 0, x, y, DragDropEffects.All, DragDropEffects.None)
        Fire("ctlDrawWindow_DragEnter", e)
        ' The drop is only fired after DragEnter has accepted the data with Move.
        Assert.Equal(DragDropEffects.Move, e.Effect)
        Fire("ctlDrawWindow_DragDrop", e)
        ' The result is the current window's last part; when the drop adds no part, as with a
        ' connection node, it is the part that was last before, or Nothing.
        Return GlbMain.CMod.getCurrWindowParts.LastOrDefault
    End Function

    Private Shared Function Icon(ByVal prt As Part) As Part.GraphicalIcon
        ' CType throws when the part's graphic is not a GraphicalIcon, so the tests call this only
        ' for icon parts such as endpoints and their copies.
        Return CType(prt.graphicRep, Part.GraphicalIcon)
    End Function

    <Fact>
    Public Sub DropPlacesPartsAndNode()
        ' Worked numbers: an endpoint dropped at (100, 100) gets its corner at (79, 79), a flowbar
        ' dropped at (300, 100) runs from (249, 99) to (349, 99), and a node dropped at (200, 200)
        ' sits at (199, 199).
        Dim ep As Part = Drop("endpoint", 100, 100)
        Dim fb As Part = Drop("flowbar", 300, 100)
        Drop("ConnectionNode", 200, 200)
        ' An icon's corner 20 px above and left of the cursor, a line centred on it, a node under it.
        Assert.Equal(New Point(79, 79), Icon(ep).getRect.Location)
        Assert.Equal({New Point(249, 99), New Point(349, 99)}, fb.getPoints())
        Dim nd As FlowCnxNode = Assert.Single(GlbMain.CMod.getCurrWindowNodes)
        Assert.Equal({199, 199}, {nd.XReal, nd.YReal})
        ' The status bar names the last part created, the flowbar, by its key.
        Assert.Equal("Create New Part - " & fb.Key, frm.ToolStripStatusLabel1.Text)
    End Sub

    <Fact>
    Public Sub ClickAndRubberBandSelect()
        Dim ep As Part = Drop("endpoint", 100, 100)
        Dim fb As Part = Drop("flowbar", 300, 100)
        Drop("endpoint", 100, 300)
        ' (85, 90) lies inside the endpoint icon with its corner at (79, 79). The band from (60,
        ' 60) to (400, 150) then takes in the endpoint and the flowbar but not the endpoint at
        ' (100, 300), and the selection lists them in drop order.
        Mouse("Down", 85, 90) : Mouse("Up", 85, 90)
        Assert.Same(ep, dw.draw.partSelected)
        Drag(60, 60, 400, 150)
        Assert.Equal({ep, fb}, dw.draw.lstPartsSelected)
    End Sub

    <Fact>
    Public Sub DragMovesAndArrowNudges()
        Dim ep As Part = Drop("endpoint", 100, 100)
        ' The drag moves the icon by (40, 20), so its corner goes from (79, 79) to (119, 99); each
        ' arrow key then moves it by one pixel, to (120, 98).
        Drag(85, 90, 125, 110)
        Assert.Equal(New Point(119, 99), Icon(ep).getRect.Location)
        Fire("ctlDrawWindow_KeyUp", New KeyEventArgs(Keys.Right))
        Fire("ctlDrawWindow_KeyUp", New KeyEventArgs(Keys.Up))
        Assert.Equal(New Point(120, 98), Icon(ep).getRect.Location)
    End Sub

    <Fact>
    Public Sub ConnectPortsDirectlyOrThroughDefaultPipe()
        Dim ep As Part = Drop("endpoint", 100, 100)
        Dim fb As Part = Drop("flowbar", 300, 100)
        ' The press is on the endpoint's port and the release on the flowbar's left end, and the
        ' two ports end up pointing at each other.
        Drag(100, 100, 250, 100)
        Assert.Same(fb.lstFlowCnxPts(0), ep.lstFlowCnxPts(0).cnxFlowPt)
        Assert.Same(ep.lstFlowCnxPts(0), fb.lstFlowCnxPts(0).cnxFlowPt)
        ' With a default pipe, two icons are joined by a new pipe part.
        Dim ep2 As Part = Drop("endpoint", 100, 300)
        Dim ep3 As Part = Drop("endpoint", 300, 300)
        ' defaultPipe lives in shared setup, so it is reset in Finally to keep this pipe type out
        ' of the tests that run afterwards.
        GlbInterfaceSetup.iSetup.defaultPipe = fb.prtTypeKey
        Try
            Drag(100, 300, 300, 300)
        Finally
            GlbInterfaceSetup.iSetup.defaultPipe = ""
        End Try
        Dim pipe As Part = GlbMain.CMod.getCurrWindowParts.Last
        ' The pipe comes after ep, fb, ep2 and ep3, at index 4; its port 0 is joined to the
        ' endpoint where the drag started and its port 1 to the one where it ended.
        Assert.Equal(4, GlbMain.CMod.getCurrWindowParts.IndexOf(pipe))
        Assert.Same(ep2.lstFlowCnxPts(0), pipe.lstFlowCnxPts(0).cnxFlowPt)
        Assert.Same(ep3.lstFlowCnxPts(0), pipe.lstFlowCnxPts(1).cnxFlowPt)
    End Sub

    <Fact>
    Public Sub DraggedNodeLinksOnlyInConnectionMode()
        ' Each node is dropped one pixel off, at (101, 101) and (101, 201), so it sits at (100,
        ' 100) and (100, 200), which is where the drags start.
        Drop("ConnectionNode", 101, 101) : Drop("ConnectionNode", 101, 201)
        Dim ep1 As Part = Drop("endpoint", 300, 100), ep2 As Part = Drop("endpoint", 300, 200)
        Dim nds As List(Of FlowCnxNode) = GlbMain.CMod.getCurrWindowNodes
        ' With connection mode on, dragging the node onto a port joins them; with it off, the same
        ' kind of drag only moves the node to x 300 and the port stays unconnected.
        dw.draw.changeConnectionMode(True)
        Drag(100, 100, 300, 100)
        Assert.Same(nds(0), ep1.lstFlowCnxPts(0).cnxFlowNode)
        dw.draw.changeConnectionMode(False)
        Drag(100, 200, 300, 200)
        Assert.Equal(300, nds(1).XReal)
        Assert.False(ep2.lstFlowCnxPts(0).IsConnected)
    End Sub

    <Fact>
    Public Sub DeleteKeyDeletesSelectedPartAfterYes()
        Dim ep As Part = Drop("endpoint", 100, 100)
        Mouse("Down", 85, 90) : Mouse("Up", 85, 90)
        ' Delete is handled on KeyUp and acts on the endpoint selected by the click above; after
        ' the deletion is confirmed, the window holds no parts.
        Answering(Sub() Fire("ctlDrawWindow_KeyUp", New KeyEventArgs(Keys.Delete)))
        Assert.Empty(GlbMain.CMod.getCurrWindowParts)
    End Sub

    <Fact>
    Public Sub ContextMenuOnConnectedPort()
        Dim ep As Part = Drop("endpoint", 100, 100)
        Dim fb As Part = Drop("flowbar", 300, 100)
        Drag(100, 100, 250, 100)
        ' A right press on the joined port at (100, 100) makes Insert Connection Node available,
        ' and the node it inserts takes the place of the direct link on both ports.
        Mouse("Down", 100, 100, MouseButtons.Right)
        Assert.True(dw.InsertCnxNodeToolStripMenuItem.Available)
        dw.InsertCnxNodeToolStripMenuItem.PerformClick()
        Dim nd As FlowCnxNode = GlbMain.CMod.getCurrWindowNodes.Single
        Assert.Same(nd, ep.lstFlowCnxPts(0).cnxFlowNode)
        Assert.Same(nd, fb.lstFlowCnxPts(0).cnxFlowNode)
        Mouse("Down", nd.XReal, nd.YReal, MouseButtons.Right)
        Assert.Same(nd, dw.draw.cnxSelected)
        dw.SetPressureRefToolStripMenuItem.PerformClick()
        dw.LinkToExternalNodeToolStripMenuItem.PerformClick()
        Dim parts As List(Of Part) = GlbMain.CMod.getCurrWindowParts
        ' The two menu items each add a part after ep and fb, in click order, and the
        ' SetPressureRef part's port is attached to the selected node.
        Assert.Equal({"SetPressureRef", "LinkToExternalNode"}, parts.Skip(2).Select(Function(p) p.prtTypeKey))
        Assert.Same(nd, parts(2).lstFlowCnxPts(0).cnxFlowNode)
    End Sub

    <Fact>
    Public Sub ThermalPointOrPartUnderTheClick()
        Dim fb As Part = Drop("flowbar", 300, 100)
        ' In thermal mode the pipe's thermal point in the middle takes the click; dragged, it stays
        ' where the user put it until Reset User Position.
        Dim pt As ThermalPipePt = fb.lstThermPipePts.Single
        ' The thermal point sits at the flowbar's middle; after it is dragged down 40 px, Reset
        ' puts it back at (299, 99), halfway along the line from 249 to 349.
        Drag(300, 100, 300, 140)
        Assert.True(pt.isUserMoved)
        Mouse("Down", 300, 140, MouseButtons.Right)
        Assert.True(dw.ResetUserPositionToolStripMenuItem.Available)
        dw.ResetUserPositionToolStripMenuItem.PerformClick()
        Assert.Equal({299, 99}, {pt.XReal, pt.YReal})
        ' Without it the line itself is hit. An icon's items rotate and mirror it.
        dw.draw.changeThermalMode(False)
        ' (270, 100) lies on the line between x 249 and 349.
        Mouse("Down", 270, 100, MouseButtons.Right)
        Assert.Same(fb, dw.draw.partSelected)
        Dim ep As Part = Drop("endpoint", 300, 300)
        Mouse("Down", 285, 290, MouseButtons.Right)
        Assert.True(dw.Rotate90DegreesToolStripMenuItem.Available)
        ' Rotate90FlipY and Rotate270FlipX are the same RotateFlipType value, so after mirroring
        ' in Y the value reads Rotate270FlipX, and flipping that in X again leaves
        ' Rotate270FlipNone.
        dw.Rotate90DegreesToolStripMenuItem.PerformClick()
        Assert.Equal(RotateFlipType.Rotate90FlipNone, ep.rotateFlip)
        dw.MirrorYToolStripMenuItem.PerformClick()
        Assert.Equal(RotateFlipType.Rotate270FlipX, ep.rotateFlip)
        dw.MirrorXToolStripMenuItem.PerformClick()
        Assert.Equal(RotateFlipType.Rotate270FlipNone, ep.rotateFlip)
    End Sub

    <Fact>
    Public Sub AlignLeftsAndTops()
        Dim a As Part = Drop("endpoint", 100, 100), b As Part = Drop("endpoint", 160, 300)
        ' The band takes in both endpoints, dropped at (100, 100) and (160, 300), so aligning
        ' lefts and then tops gives them the same corner.
        Drag(60, 60, 400, 400)
        frm.AlignLeftsToolStripMenuItem.PerformClick()
        frm.AlignTopsToolStripMenuItem.PerformClick()
        Assert.Equal(Icon(a).getRect.Location, Icon(b).getRect.Location)
    End Sub

    <Fact>
    Public Sub DragRightHandleWidensCanvas()
        Dim w As Integer = GlbMain.CMod.modelVariables.CanvasWidth
        ' The press at x 3 and the move to x 53 widen the canvas by 50 px; the release back at x 3
        ' does not undo that, so both the model width and the picture box image end 50 px wider.
        Fire("pnlResizeRight_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 3, 3, 0))
        Fire("pnlResizeRight_MouseMove", New MouseEventArgs(MouseButtons.Left, 1, 53, 3, 0))
        Fire("pnlResizeRight_MouseUp", New MouseEventArgs(MouseButtons.Left, 1, 3, 3, 0))
        Assert.Equal(w + 50, GlbMain.CMod.modelVariables.CanvasWidth)
        Assert.Equal(w + 50, dw.picbox.Image.Width)
    End Sub

    <Fact>
    Public Sub ZoomInScalesCanvasAndHits()
        Dim ep As Part = Drop("endpoint", 100, 100)
        frm.ZoomInToolStripMenuItem.PerformClick()
        ' The scale is compared to three decimal places; the click at (125, 125) is in zoomed
        ' screen pixels and is still expected to hit the endpoint.
        Assert.Equal(1.1F, dw.draw.zoomScale, 3)
        Mouse("Down", 125, 125) : Mouse("Up", 125, 125)
        Assert.Same(ep, dw.draw.partSelected)
        frm.ResetZoomToolStripMenuItem1.PerformClick()
        Assert.Equal(1.0F, dw.draw.zoomScale)
    End Sub

    <Fact>
    Public Sub BackgroundImageIsDrawn()
        ' A new GUID in the file name keeps this image from colliding with files from other runs.
        Dim img As String = Path.Combine(Path.GetTempPath(), "bk" & Guid.NewGuid.ToString("N") & ".png")
        Using bmp As New Bitmap(10, 10)
            Graphics.FromImage(bmp).Clear(Color.Red)
            bmp.Save(img)
        End Using
        frm.BackgroundImageToolStripMenuItem.PerformClick()
        ' The form used is the project's default instance of frmBackImage, which the menu item
        ' above opened.
        With Global.ELBEVEL.My.MyProject.Forms.frmBackImage
            .txtFile.Text = img
            .nudX.Value = 20 : .nudY.Value = 30 : .nudWidth.Value = 10 : .nudHeight.Value = 10
            .btnApply.PerformClick()
        End With
        Assert.Equal({20, 30}, {GlbMain.CMod.backImg.xLoc, GlbMain.CMod.backImg.yLoc})
        ' The 10 by 10 red image placed at (20, 30) covers x 20 to 29 and y 30 to 39, so pixel
        ' (25, 35) is red.
        Assert.Equal(Color.Red.ToArgb, CType(dw.picbox.BackgroundImage, Bitmap).GetPixel(25, 35).ToArgb)
    End Sub

    <Fact>
    Public Sub PortRadiusAndGridTolerance()
        Dim ep As Part = Drop("endpoint", 100, 100)
        ' A press 6 px off the port is the icon with the default radius, the port with radius 8.
        Dim r As Integer = GlbApplication.appInfo.portRadius
        ' The port is at (100, 100) and the press 6 px to its right falls inside a radius of 8;
        ' portRadius is shared, so it is restored in Finally.
        GlbApplication.appInfo.portRadius = 8
        Try
            Mouse("Down", 106, 100) : Mouse("Up", 106, 100)
            Assert.Same(ep.lstFlowCnxPts(0), dw.draw.cnxSelected)
        Finally
            GlbApplication.appInfo.portRadius = r
        End Try
        ' A dragged node lands on the grid.
        GlbMain.CMod.modelVariables.GridTolerance = 10
        Drop("ConnectionNode", 201, 201)
        Drag(200, 200, 213, 226)
        Dim nd As FlowCnxNode = GlbMain.CMod.getCurrWindowNodes.Single
        Assert.Equal({210, 230}, {nd.XReal, nd.YReal})
    End Sub

    <Fact>
    Public Sub OpenTypeDefinitionAndElectroFloItem()
        Dim ep As Part = Drop("endpoint", 100, 100)
        Mouse("Down", 85, 90, MouseButtons.Right)
        dw.OpenTypeDefinitionToolStripMenuItem.PerformClick()
        ' The type definition opens in a dock keyed by the part's global key, and that dock holds
        ' a ctlRegularPart.
        Assert.IsType(Of ctlRegularPart)(GlbDocks.drawWindows.GetDock(ep.GlobalKey).Controls(0))
        ' "Open ElectroFlo Model" shows only for a type made from an ElectroFlo model.
        Assert.False(dw.OpenElectroFloModelToolStripMenuItem.Available)
        ' The item shows on the next right click once the part's type has ElectroFlo information,
        ' so its availability is set again each time the menu opens.
        ep.partTypeLink.GetDPT.electrofloInfo = New DynaPartType.ElectroFloInformation("m.eflo")
        Mouse("Down", 85, 90, MouseButtons.Right)
        Assert.True(dw.OpenElectroFloModelToolStripMenuItem.Available)
    End Sub

    ''' <summary>Runs act with a key held down on the display, as the handlers read Control.ModifierKeys.</summary>
    Private Shared Sub Holding(ByVal key As String, ByVal act As Action)
        ' xdotool presses the key on the X display and DoEvents lets the forms see it; the key is
        ' released in Finally so that a failing act does not leave it held down for the tests that
        ' follow.
        Process.Start("xdotool", "keydown " & key).WaitForExit() : Application.DoEvents()
        Try
            act()
        Finally
            Process.Start("xdotool", "keyup " & key).WaitForExit() : Application.DoEvents()
        End Try
    End Sub

    <Fact>
    Public Sub DropOnPartReplacesItAndPortPartsAreRefused()
        Dim ep As Part = Drop("endpoint", 100, 100), fb As Part = Drop("flowbar", 300, 100)
        Dim ep2 As Part = Drop("endpoint", 400, 300)
        ' The first drag joins ep to the flowbar's left port, and the second joins ep2 to its
        ' right end.
        Drag(100, 100, 250, 100) : Drag(400, 300, 350, 100)
        GlbUtility.Util.getUPropFromList("Temperature", ep.userProps).value = "25[Celsius]"
        Answering(Sub() Drop("endpoint", 85, 85))
        ' Dropping an endpoint onto ep makes a new part with the same key, corner, connection and
        ' Temperature value, placed at the end of the part list.
        Dim np As Part = GlbMain.CMod.getCurrWindowParts.Single(Function(p) p.Key = ep.Key)
        Assert.NotSame(ep, np)
        Assert.Equal(New Point(79, 79), Icon(np).getRect.Location)
        Assert.Same(fb.lstFlowCnxPts(0), np.lstFlowCnxPts(0).cnxFlowPt)
        Assert.Same(ep2.lstFlowCnxPts(0), fb.lstFlowCnxPts(1).cnxFlowPt)
        Assert.Equal("25[Celsius]", GlbUtility.Util.getUPropFromList("Temperature", np.userProps).value)
        ' A flow port part, dropped on free canvas or over a part, is refused in a regular model.
        Answering(Sub() Drop("flowport", 85, 285))
        Answering(Sub() Drop("flowport", 385, 285))
        ' Neither flow port drop adds a part, so the list is still fb, ep2 and the replacement.
        Assert.Equal({fb, ep2, np}, GlbMain.CMod.getCurrWindowParts)
    End Sub

    <Fact>
    Public Sub ShiftTogglesSelectionAndCtrlDragCopies()
        Dim ep As Part = Drop("endpoint", 100, 100), fb As Part = Drop("flowbar", 300, 100)
        Dim ep2 As Part = Drop("endpoint", 100, 300)
        ' A plain click selects ep alone. The shift clicks then add ep2 and fb in click order, and
        ' a shift click on ep takes it out again.
        Mouse("Down", 85, 90) : Mouse("Up", 85, 90)
        Holding("shift", Sub()
                             Mouse("Down", 85, 290) : Mouse("Up", 85, 290)
                             Mouse("Down", 270, 100) : Mouse("Up", 270, 100)
                             Assert.Equal({ep, ep2, fb}, dw.draw.lstPartsSelected)
                             Mouse("Down", 85, 90) : Mouse("Up", 85, 90)
                             Assert.Equal({ep2, fb}, dw.draw.lstPartsSelected)
                             ' A band from free canvas toggles what it holds and moves nothing.
                             Drag(60, 60, 400, 150)
                         End Sub)
        ' The shift band covers ep and fb: ep is added and fb is removed, which leaves ep2
        ' followed by ep.
        Assert.Equal({ep2, ep}, dw.draw.lstPartsSelected)
        ' The ctrl drag by (100, 50) copies both selected endpoints and leaves the originals in
        ' place, so there are five parts, with the copies' corners at (179, 329) and (179, 129).
        Holding("ctrl", Sub() Drag(85, 290, 185, 340))
        Dim parts As List(Of Part) = GlbMain.CMod.getCurrWindowParts
        Assert.Equal(5, parts.Count)
        Assert.Equal({New Point(79, 279), New Point(79, 79)}, {Icon(ep2).getRect.Location, Icon(ep).getRect.Location})
        Assert.Equal({New Point(179, 329), New Point(179, 129)}, parts.Skip(3).Select(Function(p) Icon(p).getRect.Location))
    End Sub

    <Fact>
    Public Sub DuplicateThermalLinkIsRefused()
        Dim c1 As Part = Drop("capacitance", 100, 400), c2 As Part = Drop("capacitance", 300, 400)
        Dim c3 As Part = Drop("capacitance", 300, 500)
        ' The library's resistance type is the default resistance; a second link between the
        ' same two points, either way round, is refused.
        Drag(100, 400, 300, 400)
        ' The same link again, and the reversed one, add nothing; only the link from c1 to c3 adds
        ' a second resistance part after the three capacitances.
        Drag(100, 400, 300, 400) : Drag(300, 400, 100, 400)
        Drag(100, 400, 300, 500)
        Dim res As Part() = GlbMain.CMod.getCurrWindowParts.Skip(3).ToArray
        Assert.Equal(2, res.Length)
        Assert.Equal({c1, c2}, res(0).lstThermResPts.Select(Function(r) r.thermCnxPartPt.part))
        Assert.Equal({c1, c3}, res(1).lstThermResPts.Select(Function(r) r.thermCnxPartPt.part))
    End Sub
End Class

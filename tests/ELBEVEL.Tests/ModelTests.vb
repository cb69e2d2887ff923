Imports ELBEVEL
Imports ELBEVEL.GlbParts
Imports ELBEVEL.GlbConnections

''' <summary>
''' The model behind the licence check: a new model with two boundary parts joined at a node, saved
''' to .adfl and read back through SaveModel and OpenModel, complex parts, removal, undo snapshots and
''' the drawing extents. Parts use the built-in types, which need no type file.
''' </summary>
Public Class ModelTests
    ''' <summary>
    ''' Each test gets its own instance and therefore its own temporary folder.
    ''' </summary>
    Private ReadOnly dir As String

    Public Sub New()
        dir = Path.Combine(Path.GetTempPath(), "mdltest" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        ' Units and application info are shared by all tests and are created only when they are
        ' absent. The current model is always replaced, so parts added by an earlier test cannot
        ' leak in.
        GlbUnit.CreateDefaultUnitsIfNeeded()
        If GlbApplication._appInfo Is Nothing Then GlbApplication._appInfo = New GlbApplication.ApplicationInfo
        GlbMain.CMod = New GlbModel.Model
        GlbMain.CMod.fileName = FileName("m.adfl")
        ' Resets the shared modifying object before the test adds anything.
        Util.SetModifyingObject(Nothing)
    End Sub

    ''' <summary>Paths as the program writes them, with backslashes.</summary>
    Private Function FileName(ByVal name As String) As String
        Return Path.Combine(dir, name).Replace("/", "\")
    End Function

    Private Function NewPart(ByVal x As Integer, ByVal y As Integer, Optional ByVal typeKey As String = "SetTemperature") As Part
        Dim prt As New Part(typeKey)
        Dim icon As Part.GraphicalIcon = prt.graphicRep
        icon.xLoc = x : icon.yLoc = y
        ' Runs after the icon is moved, so the connection points follow the new x and y.
        prt.setCnxPtReals()
        ' AddPart puts the part into GlbMain.CMod with the next key: the first part gets 1 and the
        ' second gets 2, as the tests check.
        Util.AddPart(prt)
        Return prt
    End Function

    ''' <summary>Two parts joined through a node.</summary>
    Private Function BuildModel() As GlbModel.Model
        Dim ep1 As Part = NewPart(100, 100)
        Dim ep2 As Part = NewPart(300, 200)
        Dim nd As New FlowCnxNode(200, 150)
        ' Each CreateConnection adds one flow point to the node, so ep1's point is at index 0 and
        ' ep2's at index 1.
        Util.CreateConnection(nd, ep1.lstFlowCnxPts(0))
        Util.CreateConnection(nd, ep2.lstFlowCnxPts(0))
        ' These values are set so the save and open round trip has something to check.
        GlbMain.CMod.modelVariables.Ambient = 35
        GlbMain.CMod.modelVariables.IsTransient = 1
        Return GlbMain.CMod
    End Function

    <Fact>
    Public Sub SavedModelOpensWithSamePartsConnectionsAndVariables()
        StartProgram()
        Dim mdl As GlbModel.Model = BuildModel()
        GlbLoadSave.SaveModel(mdl.fileName, mdl)
        ' The model is read from the same file name that the constructor set and the save used.
        Dim opened As GlbModel.Model = GlbLoadSave.OpenModel(mdl.fileName)

        Assert.Equal(New String() {"1", "2"}, opened.parts.Select(Function(p) p.GlobalKey).ToArray())
        Assert.Equal(GlbParts.PartTypeEnum.SetTemperature, opened.getPart("2").pType)
        Dim nd As FlowCnxNode = Assert.Single(opened.nodes)
        Assert.Same(nd, opened.parts(0).lstFlowCnxPts(0).cnxFlowNode)
        Assert.Same(opened.parts(1), nd.flowCnxPts(1).part)
        Assert.Equal(35.0F, opened.modelVariables.Ambient)
        Assert.Equal(1, opened.modelVariables.IsTransient)
        ' Two parts used keys 1 and 2, so the next id read back from the file is 3.
        Assert.Equal(3, opened.GetNextPartID_NOincrement)
    End Sub

    <Fact>
    Public Sub ComplexPartInnerPartsAreFoundDeepAndByGlobalKey()
        ' A component model holding one part, placed as a complex part next to a plain part.
        Dim cmp As GlbModel.Model = GlbMain.CMod
        ' The current model becomes a component model with a complex definition, and its one part
        ' takes key 1 inside it.
        cmp.modelVariables.IsComponent = 1
        cmp.complexDefinition = PartTypes.BaseTypeCreator.Create_Complex("cmp")
        NewPart(10, 10)

        ' A fresh main model replaces it, and the local cmp keeps the component for placing.
        GlbMain.CMod = New GlbModel.Model
        NewPart(100, 100)
        Dim cpx As New Part(cmp)
        ' The complex part takes key 2 after the plain part's 1, and its inner part is reached as
        ' 2.1, which is the outer key and the inner key joined by a dot.
        Util.AddPart(cpx)

        Assert.Same(cpx.subParts(0), GlbMain.CMod.getPartWGlobalKey("2.1"))
        ' With True, getDeepParts lists top-level parts followed by inner ones; with False, only
        ' the inner part 2.1 comes back.
        Assert.Equal(New String() {"1", "2", "2.1"}, GlbMain.CMod.getDeepParts(True).Select(Function(p) p.GlobalKey).ToArray())
        Assert.Equal(New String() {"2.1"}, GlbMain.CMod.getDeepParts(False).Select(Function(p) p.GlobalKey).ToArray())
        Assert.Same(cpx, Assert.Single(GlbMain.CMod.getComplexParts()))
    End Sub

    <Fact>
    Public Sub RemovedPartIsGoneAndItsKeyIsNotReused()
        Dim mdl As GlbModel.Model = BuildModel()
        ' Deleting part 2 also takes away the shared node, as the empty nodes list shows.
        mdl.parts(1).Delete()
        Assert.Null(mdl.getPart("2"))
        Assert.Empty(mdl.nodes)
        Dim ep3 As Part = NewPart(50, 50)
        ' Key 2 is freed but is not handed out again, so the next part still gets 3.
        Assert.Equal(3, ep3.Key)
    End Sub

    <Fact>
    Public Sub UndoSnapshotRestoresTheModel()
        TestProgram.StartProgram()
        Dim mdl As GlbModel.Model = BuildModel()
        ' Two labelled snapshots are taken: one after building and one after the delete.
        GlbUndo.undo.SaveUndo("build")
        mdl.parts(1).Delete()
        GlbUndo.undo.SaveUndo("delete")

        ' The restore replaces the model, so the restored one is read from GlbMain.CMod rather
        ' than through mdl.
        GlbUndo.undo.UndoWithSerial(1)
        Dim restored As GlbModel.Model = GlbMain.CMod

        Assert.Equal(2, restored.parts.Count)
        Assert.Equal(2, restored.nodes(0).flowCnxPts.Count)
        ' The restored part must link to the very part type object that the restored model holds
        ' for its key and date.
        Assert.Same(restored.parts(0).partTypeLink, restored.GetDCTFromModelPartTypes(restored.parts(0).prtTypeKey, restored.parts(0).prtTypeDate))
        ' Redo brings the deletion back.
        GlbUndo.undo.RedoWithSerial()
        Assert.Single(GlbMain.CMod.parts)
        ' After the redo, the delete snapshot is back on top of the undo stack.
        Assert.Equal("delete", GlbUndo.undo.UndoStack.Peek())
    End Sub

    <Fact>
    Public Sub ExtentsCoverPlacedPartsAndMoveEverythingShiftsThem()
        Dim mdl As GlbModel.Model = BuildModel()
        Dim xl, xr, yb, yt As Integer
        mdl.getXYMinMaxOfModel(xl, xr, yb, yt)
        ' Parts at (100,100) and (300,200) give a left of 100 and a bottom of 100. The right of
        ' 340 and the top of 240 are 300 and 200 plus the icon's 40 pixels.
        Assert.Equal({100, 340, 100, 240}, {xl, xr, yb, yt})

        ' A shift of -50 in x and +20 in y moves every extent by the same amounts, and the node's
        ' x of 200 becomes 150.
        mdl.MoveEverything(-50, 20)
        mdl.getXYMinMaxOfModel(xl, xr, yb, yt)
        Assert.Equal({50, 290, 120, 260}, {xl, xr, yb, yt})
        Assert.Equal(150, mdl.nodes(0).x)
    End Sub
End Class

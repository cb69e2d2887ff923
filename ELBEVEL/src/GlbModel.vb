Public Module GlbModel

    ''' <summary>
    ''' A model: the parts and nodes drawn on its canvas, its variation data, and the part types
    ''' its parts link to. A model saved as a component (IsComponent = 1) is also the part type of
    ''' complex parts, reached through Part.partTypeLink. Saved with XmlSerializer (.adfl/.adpt)
    ''' and with BinaryFormatter (undo and recovery snapshots).
    ''' </summary>
    <Serializable()> Public Class Model
        Inherits GlbParts.DynaComponentType

        Public modelVariables As New ModelVariables
        Public fileName As String = ""
        ''' <summary>
        ''' The program version the model was made or last saved with; older files are upgraded
        ''' by the version checks in GlbParts.
        ''' </summary>
        Public modelVersion As String = GlbUtility.Util.GetVersion()
        Public modelDescription As String
        ''' <summary>
        ''' The part type this model stands for when it is used as a complex part.
        ''' </summary>
        Public complexDefinition As GlbParts.DynaPartType
        Public parts As New List(Of GlbParts.Part)
        Public nodes As New List(Of GlbConnections.FlowCnxNode)
        ''' <summary>
        ''' Every part type linked from the model's parts, matched by key and date on load.
        ''' </summary>
        Public modelPartTypes As New List(Of GlbParts.DynaComponentType)
        Public loadCases As New List(Of GlbVariation.LoadCase)
        Public expressionInfos As New List(Of GlbVariation.ExpressionInfo)
        Public tables As New List(Of GlbVariation.Table)
        Public sensors As New List(Of GlbSensor.Sensor)
        Public sensorFunctions As New List(Of GlbSensor.SensorFunction)
        Public tasks As New List(Of GlbTasks.UserTask)
        Public textBoxes As New List(Of clsTextBox)
        Public backImg As New GlbDraw.BackImage
        ''' <summary>
        ''' Set only while an input file is built. Not written to XML; the load case it points to
        ''' is in loadCases.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> Public currentLoadCase As GlbVariation.LoadCase
        ''' <summary>
        ''' Results are read from the solver's files, not stored in the model file. Undo snapshots
        ''' keep them.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> Public results As GlbResults.Result
        ''' <summary>
        ''' The next part and node keys. They only grow, so a removed part's key is never reused.
        ''' </summary>
        Public _nextPartID As Integer = 1
        Public _nextNodeID As Integer = 1

        Public Sub New()
        End Sub

#Region "Keys"
        Public Function nextPartID() As Integer
            nextPartID = _nextPartID
            _nextPartID += 1
        End Function

        Public Function nextNodeID() As Integer
            nextNodeID = _nextNodeID
            _nextNodeID += 1
        End Function

        Public Function GetNextPartID_NOincrement() As Integer
            Return _nextPartID
        End Function

        Public Function GetNextNodeID_NOincrement() As Integer
            Return _nextNodeID
        End Function
#End Region

#Region "Parts and nodes"
        Public Sub addPart(ByVal prt As GlbParts.Part)
            parts.Add(prt)
        End Sub

        Public Sub RemovePart(ByVal prt As GlbParts.Part)
            parts.Remove(prt)
        End Sub

        Public Sub addNode(ByVal node As GlbConnections.FlowCnxNode)
            nodes.Add(node)
        End Sub

        Public Sub removeNode(ByVal node As GlbConnections.FlowCnxNode)
            nodes.Remove(node)
        End Sub

        ''' <summary>
        ''' A key with dots is a global key. Returns Nothing for an unknown top-level key.
        ''' </summary>
        Public Function getPart(ByVal prtKey As String) As GlbParts.Part
            If prtKey.Contains(".") Then Return getPartWGlobalKey(prtKey)
            Return parts.Find(Function(p) p.Key = CInt(prtKey))
        End Function

        ''' <summary>
        ''' "12.3.7" is part 7 of part 3 of the model's part 12. Segments below the top level are
        ''' looked up by the parts themselves, which throw for an unknown key.
        ''' </summary>
        Public Function getPartWGlobalKey(ByVal globalKey As String) As GlbParts.Part
            Dim keys() As String = globalKey.Split(New Char() {"."c}, StringSplitOptions.RemoveEmptyEntries)
            Dim retPrt As GlbParts.Part = getPart(keys(0))
            For indx As Integer = 1 To keys.Length - 1
                retPrt = retPrt.getPart(keys(indx))
            Next
            Return retPrt
        End Function

        ''' <summary>
        ''' The model's parts and, depth first after each complex part, the parts inside it. With
        ''' blnIncludeTopLevel False only the parts inside complex parts are listed.
        ''' </summary>
        Public Function getDeepParts(ByVal blnIncludeTopLevel As Boolean) As List(Of GlbParts.Part)
            Dim lst As New List(Of GlbParts.Part)
            For Each prt As GlbParts.Part In parts
                If blnIncludeTopLevel Then lst.Add(prt)
                addSubPartsDeep(prt, lst)
            Next
            Return lst
        End Function

        Private Shared Sub addSubPartsDeep(ByVal prt As GlbParts.Part, ByVal lst As List(Of GlbParts.Part))
            For Each subPrt As GlbParts.Part In prt.subParts
                lst.Add(subPrt)
                addSubPartsDeep(subPrt, lst)
            Next
        End Sub

        ''' <summary>
        ''' All complex parts, nested ones included.
        ''' </summary>
        Public Function getComplexParts() As List(Of GlbParts.Part)
            Return getDeepParts(True).FindAll(Function(p) p.pType = GlbParts.PartTypeEnum.Complex)
        End Function

        ''' <summary>
        ''' The parts of the window being drawn: the model's own, or those of the complex part
        ''' being modified.
        ''' </summary>
        Public Function getCurrWindowParts() As List(Of GlbParts.Part)
            If GlbMain.ModifyingPart Is Nothing Then Return parts
            Return GlbMain.ModifyingPart.subParts
        End Function

        Public Function getCurrWindowNodes() As List(Of GlbConnections.FlowCnxNode)
            If GlbMain.ModifyingPart Is Nothing Then Return nodes
            Return GlbMain.ModifyingPart.subNodes
        End Function

        Public Function IsModelThermo() As Boolean
            Return getDeepParts(True).Exists(Function(p) p.IsThermoPart)
        End Function
#End Region

#Region "Part types"
        Public Function GetDCTFromModelPartTypes(ByVal prtTypeKey As String, ByVal prtTypeDate As DateTime) As GlbParts.DynaComponentType
            Return modelPartTypes.Find(Function(d) d.GetDPT.Key = prtTypeKey AndAlso d.GetDPT.dateModified = prtTypeDate)
        End Function

        ''' <summary>
        ''' Registers a type unless one with the same key and date is there; blnReplace puts the
        ''' given one in its place.
        ''' </summary>
        Public Sub TryAddModelComponentType(ByVal dct As GlbParts.DynaComponentType, ByVal blnReplace As Boolean)
            Dim existing As GlbParts.DynaComponentType = GetDCTFromModelPartTypes(dct.GetDPT.Key, dct.GetDPT.dateModified)
            If existing Is Nothing Then
                modelPartTypes.Add(dct)
            ElseIf blnReplace Then
                modelPartTypes(modelPartTypes.IndexOf(existing)) = dct
            End If
        End Sub

        ''' <summary>
        ''' True when dct is the registered type of its key and date, the one other parts share.
        ''' </summary>
        Public Function isDCToriginalOfItsID(ByVal dct As GlbParts.DynaComponentType) As Boolean
            Return GetDCTFromModelPartTypes(dct.GetDPT.Key, dct.GetDPT.dateModified) Is dct
        End Function

        ''' <summary>
        ''' A round trip through XmlSerializer, as DynaPartType.Copy does.
        ''' </summary>
        Public Function Copy() As Model
            Dim serializer As New Xml.Serialization.XmlSerializer(GetType(Model))
            Dim memStream As New IO.MemoryStream()
            PreSave()
            serializer.Serialize(memStream, Me)
            PostSave()
            memStream.Seek(0, IO.SeekOrigin.Begin)
            Dim retMdl As Model = CType(serializer.Deserialize(memStream), Model)
            If retMdl.complexDefinition IsNot Nothing Then retMdl.complexDefinition.PostLoad(Nothing)
            Return retMdl
        End Function
#End Region

#Region "Save and load"
        ''' <summary>
        ''' Links between connections are XmlIgnore, so their keys are stored first; colours are
        ''' stored by name. Every part type linked from a part is registered, so the file carries
        ''' it, and the types' own parts are prepared as well.
        ''' </summary>
        Public Sub PreSave()
            modelVersion = GlbUtility.Util.GetVersion()
            For Each prt As GlbParts.Part In getDeepParts(True)
                If prt.partTypeLink IsNot Nothing AndAlso prt.partTypeLink IsNot Me Then GlbMain.CMod.TryAddModelComponentType(prt.partTypeLink, False)
            Next
            For Each prt As GlbParts.Part In parts
                prt.PreSave()
            Next
            For Each nd As GlbConnections.FlowCnxNode In nodes
                nd.PreSave()
            Next
            If complexDefinition IsNot Nothing Then complexDefinition.PreSave()
            For Each dct As GlbParts.DynaComponentType In modelPartTypes.ToArray()
                If dct.IsModel Then CType(dct, Model).PreSave() Else CType(dct, GlbParts.DynaPartType).PreSave()
            Next
        End Sub

        ''' <summary>
        ''' Drops the stored keys again; the live links were never touched.
        ''' </summary>
        Public Sub PostSave()
            For Each nd As GlbConnections.FlowCnxNode In nodes
                nd.PostSave()
            Next
            For Each prt As GlbParts.Part In parts
                For Each cpt As GlbConnections.FlowCnxPt In prt.lstFlowCnxPts
                    GlbConnections.Cnx.DestroySerialLists(cpt)
                Next
                For Each cpt As GlbConnections.ThermalCnxPartPt In prt.lstThermPartPts
                    GlbConnections.Cnx.DestroySerialLists(cpt)
                Next
                For Each cpt As GlbConnections.ThermalPipePt In prt.lstThermPipePts
                    GlbConnections.Cnx.DestroySerialLists(cpt)
                Next
                For Each cpt As GlbConnections.ThermalCnxResPt In prt.lstThermResPts
                    GlbConnections.Cnx.DestroySerialLists(cpt)
                Next
            Next
            For Each dct As GlbParts.DynaComponentType In modelPartTypes
                If dct.IsModel Then CType(dct, Model).PostSave()
            Next
        End Sub

        ''' <summary>
        ''' Completes a model read from XML, as Part.LoadComplex does for the parts of a complex
        ''' part: type links, property controls, upgrades of older files, links between
        ''' connections from their stored keys, colours, nested complex parts and coordinates.
        ''' The model's parts get parentPrt as parent (Nothing for the top level).
        ''' </summary>
        Public Sub Load(ByVal isTopLevel As Boolean, ByVal parentPrt As GlbParts.Part)
            If complexDefinition IsNot Nothing Then complexDefinition.PostLoad(Nothing)
            For Each prt As GlbParts.Part In parts
                prt.parentPart = parentPrt
                If prt.partTypeLink Is Nothing Then prt.SetPartTypeLink()
                GlbMain.CMod.TryAddModelComponentType(prt.partTypeLink, False)
                prt.SetPartStuffFromOldFormatWithDPTembedded(isTopLevel)
                GlbLoadSave.addCboItemsToCtls(prt.DP_Type.adsimForm.partControls)
                prt.setProperties()
                prt.DP_Type.PostLoad(prt)
            Next

            For Each nd As GlbConnections.FlowCnxNode In nodes
                If nd._serialCnxPts IsNot Nothing Then
                    For Each sc As GlbConnections.SerialCnx In nd._serialCnxPts
                        Try
                            nd.flowCnxPts.Add(getSerialCnx(sc))
                        Catch ex As Exception
                            GlbUtility.Util.PrintWarn("Problem with <" & sc.partKey & "-" & sc.portKey & "> port that is linked from cnx node <" & nd.Key & ">", MsgBoxStyle.Exclamation)
                        End Try
                    Next
                End If
                If nd._nodeKeys IsNot Nothing Then
                    For Each key As Integer In nd._nodeKeys
                        nd.flowCnxNodes.Add(getNode(key))
                    Next
                End If
            Next

            For Each prt As GlbParts.Part In parts
                For Each cpt As GlbConnections.FlowCnxPt In prt.lstFlowCnxPts
                    cpt.part = prt
                    If cpt.isToCnxFlowNode Then
                        If cpt.serialCnxNodeKey <> -1 Then cpt.cnxFlowNode = getNode(cpt.serialCnxNodeKey)
                    ElseIf cpt.serialCnx IsNot Nothing Then
                        cpt.cnxFlowPt = getSerialCnx(cpt.serialCnx)
                    End If
                Next
                For Each cpt As GlbConnections.ThermalCnxPartPt In prt.lstThermPartPts
                    cpt.part = prt
                    If cpt.serialThermResPts IsNot Nothing Then
                        For Each sc As GlbConnections.SerialCnx In cpt.serialThermResPts
                            cpt.thermalCnxResPts.Add(getSerialCnx(sc))
                        Next
                    End If
                Next
                For Each cpt As GlbConnections.ThermalPipePt In prt.lstThermPipePts
                    cpt.part = prt
                    If cpt.serialThermCnxResPts IsNot Nothing Then
                        For Each sc As GlbConnections.SerialCnx In cpt.serialThermCnxResPts
                            cpt.thermalCnxResPts.Add(getSerialCnx(sc))
                        Next
                    End If
                Next
                For Each cpt As GlbConnections.ThermalCnxResPt In prt.lstThermResPts
                    cpt.part = prt
                    If cpt.isThermPipeNode Then
                        If cpt.serialTPN IsNot Nothing Then cpt.thermPipeNode = getSerialCnx(cpt.serialTPN)
                    ElseIf cpt.serialTCP IsNot Nothing Then
                        cpt.thermCnxPartPt = getSerialCnx(cpt.serialTCP)
                    End If
                Next
                If prt.bcPt IsNot Nothing Then
                    prt.bcPt.part = prt
                    If prt.bcPt.serialCnx IsNot Nothing Then
                        GlbUtility.Util.CreateConnectionBC(prt.bcPt, getSerialCnx(prt.bcPt.serialCnx))
                    ElseIf prt.bcPt.nodeKey <> -1 Then
                        GlbUtility.Util.CreateConnectionBC(prt.bcPt, getNode(prt.bcPt.nodeKey))
                    End If
                End If
            Next

            For Each prt As GlbParts.Part In parts
                If TypeOf prt.graphicRep Is GlbParts.Part.GraphicalFlow Then
                    Dim grepf As GlbParts.Part.GraphicalFlow = prt.graphicRep
                    grepf.penColor = GlbUtility.Util.getColorFromNameOrARGB(grepf.penColorName)
                    grepf.borderColor = GlbUtility.Util.getColorFromNameOrARGB(grepf.borderColorName)
                ElseIf TypeOf prt.graphicRep Is GlbParts.Part.GraphicalResist Then
                    Dim grepr As GlbParts.Part.GraphicalResist = prt.graphicRep
                    grepr.penColor = GlbUtility.Util.getColorFromNameOrARGB(grepr.penColorName)
                    grepr.midPt.parentPart = prt
                End If
                If prt.pType = GlbParts.PartTypeEnum.Complex Then prt.LoadComplex()
            Next

            Dim orig As GlbParts.Part = GlbMain.ModifyingPart
            GlbUtility.Util.SetModifyingObject(parentPrt)
            For Each prt As GlbParts.Part In parts
                prt.setCnxPtReals()
                If TypeOf prt.graphicRep Is GlbParts.Part.GraphicalLine Then CType(prt.graphicRep, GlbParts.Part.GraphicalLine).SnapLocs()
            Next
            GlbUtility.Util.SetModifyingObject(orig)
        End Sub

        Private Function getNode(ByVal key As Integer) As GlbConnections.FlowCnxNode
            Return nodes.Find(Function(n) n.Key = key)
        End Function

        Private Function getSerialCnx(ByVal sc As GlbConnections.SerialCnx) As GlbConnections.Cnx
            Return getPart(sc.partKey).getConnection(sc.portKey)
        End Function

        ''' <summary>
        ''' A binary snapshot keeps every link except each part's type link, which is looked up
        ''' again among the model's part types.
        ''' </summary>
        Public Sub PostLoadFromBinary()
            For Each prt As GlbParts.Part In getDeepParts(True)
                If prt.partTypeLink Is Nothing Then prt.SetPartTypeLink()
            Next
        End Sub

        ''' <summary>
        ''' Stores, for every kind of connection, the keys of what it is linked to, because the
        ''' links themselves are not written to XML.
        ''' </summary>
        Public Shared Sub setLstSerialCnxPts(ByVal cnx As GlbConnections.Cnx)
            If TypeOf cnx Is GlbConnections.FlowCnxNode Then
                Dim nd As GlbConnections.FlowCnxNode = cnx
                nd._serialCnxPts = nd.flowCnxPts.ConvertAll(Function(c) New GlbConnections.SerialCnx(c))
                nd.serialBCCnxPts = nd.bcCnxPts.ConvertAll(Function(c) New GlbConnections.SerialCnx(c))
            ElseIf TypeOf cnx Is GlbConnections.FlowCnxPt Then
                Dim fcpt As GlbConnections.FlowCnxPt = cnx
                fcpt.serialCnxNodeKey = -1
                fcpt.serialCnx = Nothing
                If fcpt.isToCnxFlowNode Then
                    If fcpt.cnxFlowNode IsNot Nothing Then fcpt.serialCnxNodeKey = fcpt.cnxFlowNode.Key
                ElseIf fcpt.cnxFlowPt IsNot Nothing Then
                    fcpt.serialCnx = New GlbConnections.SerialCnx(fcpt.cnxFlowPt)
                End If
            ElseIf TypeOf cnx Is GlbConnections.ThermalCnxPartPt Then
                Dim tcpt As GlbConnections.ThermalCnxPartPt = cnx
                tcpt.serialThermResPts = tcpt.thermalCnxResPts.ConvertAll(Function(c) New GlbConnections.SerialCnx(c))
                tcpt.serialBCCnxPts = tcpt.bcCnxPts.ConvertAll(Function(c) New GlbConnections.SerialCnx(c))
            ElseIf TypeOf cnx Is GlbConnections.ThermalPipePt Then
                Dim tpipe As GlbConnections.ThermalPipePt = cnx
                tpipe.serialThermCnxResPts = tpipe.thermalCnxResPts.ConvertAll(Function(c) New GlbConnections.SerialCnx(c))
                tpipe.serialBCCnxPts = tpipe.bcCnxPts.ConvertAll(Function(c) New GlbConnections.SerialCnx(c))
            ElseIf TypeOf cnx Is GlbConnections.ThermalCnxResPt Then
                Dim tres As GlbConnections.ThermalCnxResPt = cnx
                tres.serialTPN = Nothing
                tres.serialTCP = Nothing
                If tres.thermPipeNode IsNot Nothing Then tres.serialTPN = New GlbConnections.SerialCnx(tres.thermPipeNode)
                If tres.thermCnxPartPt IsNot Nothing Then tres.serialTCP = New GlbConnections.SerialCnx(tres.thermCnxPartPt)
            ElseIf TypeOf cnx Is GlbConnections.BCCnxPt Then
                Dim bc As GlbConnections.BCCnxPt = cnx
                bc.nodeKey = -1
                bc.serialCnx = Nothing
                If TypeOf bc.cnxPt Is GlbConnections.FlowCnxNode Then
                    bc.nodeKey = CType(bc.cnxPt, GlbConnections.FlowCnxNode).Key
                ElseIf TypeOf bc.cnxPt Is GlbConnections.FlowCnxPt Then
                    bc.serialCnx = New GlbConnections.SerialCnx(CType(bc.cnxPt, GlbConnections.FlowCnxPt))
                ElseIf TypeOf bc.cnxPt Is GlbConnections.ThermalCnxPartPt Then
                    bc.serialCnx = New GlbConnections.SerialCnx(CType(bc.cnxPt, GlbConnections.ThermalCnxPartPt))
                ElseIf TypeOf bc.cnxPt Is GlbConnections.ThermalPipePt Then
                    bc.serialCnx = New GlbConnections.SerialCnx(CType(bc.cnxPt, GlbConnections.ThermalPipePt))
                End If
            End If
        End Sub

        ''' <summary>
        ''' Stores the keys of the nodes a node is joined to. Other connections have no node list.
        ''' </summary>
        Public Shared Sub setLstNodeKeys(ByVal cnx As GlbConnections.Cnx)
            If TypeOf cnx Is GlbConnections.FlowCnxNode Then
                Dim nd As GlbConnections.FlowCnxNode = cnx
                nd._nodeKeys = nd.flowCnxNodes.ConvertAll(Function(n) n.Key)
            End If
        End Sub

        ''' <summary>
        ''' Close-time work: the model's undo and redo snapshots are dropped.
        ''' </summary>
        Public Sub CloseMethods()
            GlbUndo.undo.Reset()
        End Sub
#End Region

#Region "Run checks and results"
        ''' <summary>
        ''' Every flow port left unconnected is an error of the input file.
        ''' </summary>
        Public Shared Sub checkForOpenFlowPorts(ByVal inp As GlbRun.clsInput, ByVal dpl As List(Of GlbParts.Part))
            For Each prt As GlbParts.Part In dpl
                For Each fcpt As GlbConnections.FlowCnxPt In prt.lstFlowCnxPts
                    If Not fcpt.IsConnected Then inp.lstErrors.Add(New GlbRun.clsInput.PartMsg("Open flow port < " & fcpt.portKey & " >", prt))
                Next
            Next
        End Sub

        ''' <summary>
        ''' Drops one-sided links from the nodes of the model and of its complex parts: points that
        ''' no longer point back at the node, and nodes that no longer list it.
        ''' </summary>
        Public Sub checkForBadCnxNodeConnections()
            Dim allNodes As New List(Of GlbConnections.FlowCnxNode)(nodes)
            For Each prt As GlbParts.Part In getComplexParts()
                allNodes.AddRange(prt.subNodes)
            Next
            For Each nd As GlbConnections.FlowCnxNode In allNodes
                Dim thisNode As GlbConnections.FlowCnxNode = nd
                nd.flowCnxPts.RemoveAll(Function(c) c.cnxFlowNode IsNot thisNode)
                nd.flowCnxNodes.RemoveAll(Function(n) Not n.flowCnxNodes.Contains(thisNode))
            Next
        End Sub

        Public Function GetCurrResult() As GlbResults.Result
            Return results
        End Function

        ''' <summary>
        ''' Reads the solver output beside the model file ("&lt;model&gt;.OUT") and shows it. With
        ''' blnQuiet a missing file is passed over silently.
        ''' </summary>
        Public Sub ReadResults(ByVal blnQuiet As Boolean)
            Dim outFile As String = GlbUtility.Util.getFileNameWOextFromFileName(fileName) & ".OUT"
            If Not IO.File.Exists(outFile) Then
                If Not blnQuiet Then MsgBox("No results found < " & outFile & " >.")
                Exit Sub
            End If
            Dim res As New GlbResults.Result
            res.ReadResults(outFile)
            results = res
            If GlbResults.Result.ResultMode = GlbResults.EnumResultMode.None AndAlso formSystemDisplay.CtlRibbon1.AdFloTestRibbon1 IsNot Nothing Then
                formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.radioTemp.IsChecked = True
                formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.setResultMode(GlbResults.EnumResultMode.Temperature)
            Else
                If GlbResults.Result.ResultMode = GlbResults.EnumResultMode.None Then GlbResults.Result.ResultMode = GlbResults.EnumResultMode.Temperature 'no ribbon to set it
                If GlbApplication.appInfo.isDrawContour Then GlbResults.SetSpectrum()
                GlbDraw.currDraw.draw_objects()
            End If
        End Sub

        ''' <summary>
        ''' The sensor functions written to the input file, in its order: the model's own, then
        ''' those of each complex part, which are marked with the complex part's name.
        ''' </summary>
        Public Function GetAllSensorFunctionsIncluded() As List(Of GlbSensor.SensorFunction)
            Dim lst As List(Of GlbSensor.SensorFunction) = sensorFunctions.FindAll(Function(s) Not s.isExcluded)
            For Each cmpPrt As GlbParts.Part In getComplexParts()
                For Each sf As GlbSensor.SensorFunction In CType(cmpPrt.partTypeLink, Model).sensorFunctions
                    If sf.isExcluded Then Continue For
                    sf.complexPartIn = GlbUtility.Util.getPartName(cmpPrt)
                    lst.Add(sf)
                Next
            Next
            Return lst
        End Function

        Public Sub ClearSensorResults()
            For Each sens As GlbSensor.Sensor In sensors
                sens.sensResult = New List(Of Single)
            Next
            For Each sf As GlbSensor.SensorFunction In GetAllSensorFunctionsIncluded()
                sf.sensResult = New List(Of Single)
            Next
        End Sub
#End Region

#Region "Expressions"
        ''' <summary>
        ''' The global expressions with their values in the current load case, or in the first
        ''' one when none is current. Empty without load cases.
        ''' </summary>
        Public Function getExpressions() As List(Of GlbVariation.Expression)
            If loadCases.Count = 0 Then Return New List(Of GlbVariation.Expression)
            If currentLoadCase IsNot Nothing Then Return getLCExpressions(currentLoadCase)
            Return getLCExpressions(loadCases(0))
        End Function

        ''' <summary>
        ''' Values are matched to expressionInfos by position.
        ''' </summary>
        Public Function getLCExpressions(ByVal lc As GlbVariation.LoadCase) As List(Of GlbVariation.Expression)
            Dim lst As New List(Of GlbVariation.Expression)
            For indx As Integer = 0 To expressionInfos.Count - 1
                lst.Add(New GlbVariation.Expression(expressionInfos(indx).name, lc.values(indx), expressionInfos(indx).expType))
            Next
            Return lst
        End Function

        Public Function TryGetExpInfo(ByVal expr As String) As GlbVariation.ExpressionInfo
            Return expressionInfos.Find(Function(ei) ei.name = expr)
        End Function
#End Region

#Region "Drawing extents"
        ''' <summary>
        ''' The extents of the parts and nodes of the window being drawn. With nothing drawn, the
        ''' values are left at Integer.MaxValue (xl, yb) and Integer.MinValue (xr, yt).
        ''' </summary>
        Public Sub getXYMinMaxOfModel(ByRef xl As Integer, ByRef xr As Integer, ByRef yb As Integer, ByRef yt As Integer)
            xl = Integer.MaxValue : yb = Integer.MaxValue
            xr = Integer.MinValue : yt = Integer.MinValue
            Dim xs As New List(Of Integer), ys As New List(Of Integer)
            For Each prt As GlbParts.Part In getCurrWindowParts()
                If TypeOf prt.graphicRep Is GlbParts.Part.GraphicalIcon Then
                    Dim grepi As GlbParts.Part.GraphicalIcon = prt.graphicRep
                    xs.AddRange({grepi.xLoc, grepi.xLoc + grepi.width})
                    ys.AddRange({grepi.yLoc, grepi.yLoc + grepi.height})
                ElseIf TypeOf prt.graphicRep Is GlbParts.Part.GraphicalLine Then
                    Dim grepl As GlbParts.Part.GraphicalLine = prt.graphicRep
                    xs.AddRange({grepl.x1Loc, grepl.x2Loc})
                    ys.AddRange({grepl.y1Loc, grepl.y2Loc})
                End If
            Next
            For Each nd As GlbConnections.FlowCnxNode In getCurrWindowNodes()
                xs.Add(nd.x)
                ys.Add(nd.y)
            Next
            If xs.Count = 0 Then Exit Sub
            xl = xs.Min : xr = xs.Max
            yb = ys.Min : yt = ys.Max
        End Sub

        ''' <summary>
        ''' Shifts everything drawn in the window: parts, user-moved points, nodes, the text boxes
        ''' of this model and the background picture.
        ''' </summary>
        Public Sub MoveEverything(ByVal dx As Single, ByVal dy As Single)
            Dim ix As Integer = CInt(dx), iy As Integer = CInt(dy)
            For Each prt As GlbParts.Part In getCurrWindowParts()
                If TypeOf prt.graphicRep Is GlbParts.Part.GraphicalIcon Then
                    Dim grepi As GlbParts.Part.GraphicalIcon = prt.graphicRep
                    grepi.xLoc += ix : grepi.yLoc += iy
                ElseIf TypeOf prt.graphicRep Is GlbParts.Part.GraphicalLine Then
                    Dim grepl As GlbParts.Part.GraphicalLine = prt.graphicRep
                    grepl.x1Loc += ix : grepl.y1Loc += iy
                    grepl.x2Loc += ix : grepl.y2Loc += iy
                    If TypeOf grepl Is GlbParts.Part.GraphicalResist AndAlso CType(grepl, GlbParts.Part.GraphicalResist).midPt.isUserMoved Then
                        Dim midPt As GlbConnections.ThermalResMidPt = CType(grepl, GlbParts.Part.GraphicalResist).midPt
                        midPt.x += ix : midPt.y += iy
                    End If
                End If
                For Each tpipe As GlbConnections.ThermalPipePt In prt.lstThermPipePts
                    If tpipe.isUserMoved Then tpipe.x += ix : tpipe.y += iy
                Next
                prt.setCnxPtReals()
            Next
            For Each nd As GlbConnections.FlowCnxNode In getCurrWindowNodes()
                nd.x += ix : nd.y += iy
            Next
            For Each tb As clsTextBox In GlbMain.CMod.textBoxes
                If tb.IsInModel(Me) Then tb.x += ix : tb.y += iy
            Next
            backImg.xLoc += ix : backImg.yLoc += iy
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' The model's settings. ctlModel lists the members named in Properties and reads and sets
    ''' them by name with text values. Written to XML as attributes of the modelVariables element,
    ''' where the file type check reads IsComponent.
    ''' </summary>
    <Serializable()> Public Class ModelVariables
        <Xml.Serialization.XmlAttribute()> Public CanvasWidth As Integer = 1600
        <Xml.Serialization.XmlAttribute()> Public CanvasHeight As Integer = 1200
        ''' <summary>1 for a component (complex part) model, 0 for a regular model.</summary>
        <Xml.Serialization.XmlAttribute()> Public IsComponent As Integer = 0
        ''' <summary>1 transient, 2 steady state.</summary>
        <Xml.Serialization.XmlAttribute()> Public IsTransient As Integer = 2
        <Xml.Serialization.XmlAttribute()> Public TimeStep As Single = 1
        <Xml.Serialization.XmlAttribute()> Public TimeEnd As Single = 100
        <Xml.Serialization.XmlAttribute()> Public TimeStepSetVariable As Boolean = False
        <Xml.Serialization.XmlAttribute()> Public TimeStepVariable As String = ""
        ''' <summary>Ambient temperature in AmbientUnit.</summary>
        <Xml.Serialization.XmlAttribute()> Public Ambient As Single = 20
        Public AmbientUnit As GlbUnit.Unit = GlbInterfaceSetup.iSetup.units.temperatureUnits.Find(Function(u) u.conversionMult = 1 AndAlso u.conversionConst = 0)
        <Xml.Serialization.XmlAttribute()> Public Gravity As Single = 9.81
        <Xml.Serialization.XmlAttribute()> Public GridTolerance As Integer = 5
        <Xml.Serialization.XmlAttribute()> Public PressureRef As Single = 0
        <Xml.Serialization.XmlAttribute()> Public VelocityRef As Single = 1
        <Xml.Serialization.XmlAttribute()> Public SolverEquationTolerance As Single = 0.0001
        <Xml.Serialization.XmlAttribute()> Public SolverSimulationTolerance As Single = 0.0001
        <Xml.Serialization.XmlAttribute()> Public DisplayDebug As Integer = 0
        <Xml.Serialization.XmlAttribute()> Public IsStopFlow As Integer = 0
        <Xml.Serialization.XmlAttribute()> Public StopFlowIters As Integer = 100
        <Xml.Serialization.XmlAttribute()> Public FunctionDamping As Single = 1
        <Xml.Serialization.XmlAttribute()> Public DefaultFluid As String = ""

        ''' <summary>
        ''' Ambient in SI (Celsius), the value the solver and expressions use.
        ''' </summary>
        Public Function getAmbientSI() As Single
            Return GlbUtility.Util.Get_SI_Value(Ambient, AmbientUnit)
        End Function

        Public Function Properties() As String()
            Return New String() {"CanvasWidth", "CanvasHeight", "IsComponent", "IsTransient", "TimeStep", "TimeEnd", _
                                 "Ambient", "Gravity", "GridTolerance", "PressureRef", "VelocityRef", _
                                 "SolverEquationTolerance", "SolverSimulationTolerance", "FunctionDamping", "DefaultFluid"}
        End Function
    End Class

End Module

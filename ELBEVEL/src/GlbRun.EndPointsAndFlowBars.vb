' Builds the solver's flow-network input from the model's parts. It first creates input objects
' for every end point and part, including parts nested at any depth inside complex parts. It then
' groups flow connection points into connected networks and wires each network's flow bars and end
' points together. Complex parts are walked breadth-first through the shared queue lstComplexCmps.
' That queue is filled and emptied twice, once while creating objects and once while building
' networks, so the later dictionary lookups run only after every part has been registered. A
' separate map, dicTCnxInpCap, links thermal connections to the capacitance records built by
' addTCnxIcap.
Option Strict Off
Option Explicit On
Imports System.Math
Imports ZedGraph
Imports Microsoft.VisualBasic.ControlChars

Partial Public Module GlbRun
    Partial Public Class clsInput

        'Flow Network
        'Connections
        'Setting of Unknowns

        Public Sub SetLstOfEPsAndFlowBars_NetworkMethod()
            'This subroutine identifies the end points of the model.
            'It is an initialization having to be done only once
            'and then the value of the end point are changed with
            'time.

            'loop through model parts to get the end points
            For Each pt As GlbParts.Part In GlbMain.CMod.parts
                ' Only top-level parts are handled here; end points and complex parts found inside
                ' complex parts are picked up by the queue loop below.
                If pt.pType = GlbParts.PartTypeEnum.EndPoint Then
                    AddRealEPToInput(pt)
                ElseIf pt.pType = GlbParts.PartTypeEnum.InletOutletThermo Then
                    AddRealTCEPToInput(pt)
                ElseIf pt.pType = GlbParts.PartTypeEnum.Complex Then
                    'Add complex parts to a list to be considered for adding inp objects to dictionary
                    Dim inpCmp As New inpComplex
                    ' The complex part is queued so the loop below can reach its sub-parts, and it
                    ' is registered in the part dictionary as well.
                    inpCmp.prt = pt
                    lstComplexCmps.Add(inpCmp)
                    addMdlPartToDictionary(inpCmp)
                End If
            Next

            'Add all top level parts into the inp (for dictionaries)
            For Each pt As GlbParts.Part In GlbMain.CMod.parts
                ' Every top-level part is passed here, including the end points and complex parts
                ' already handled above.
                AddPartToInput(pt, Nothing, Nothing)
            Next

            ' Breadth-first walk. Each pass takes the head of the queue, and nested complex parts
            ' are appended to the end, so any depth of nesting is reached. The loop ends with the
            ' queue empty, which the network pass below relies on.
            While lstComplexCmps.Count > 0
                Dim cmp As inpComplex = lstComplexCmps.Item(0)
                lstComplexCmps.RemoveAt(0)

                Dim cmodel As GlbParts.Part = cmp.prt
                For Each pt As GlbParts.Part In cmodel.subParts

                    Dim nam As String = pt.GlobalKey
                    ' Capacitances and resistances belong to the thermal side and get no flow
                    ' input object here.
                    If pt.pType = GlbParts.PartTypeEnum.Capacitance OrElse pt.pType = GlbParts.PartTypeEnum.Resistance Then GoTo nextP
                    If pt.pType = GlbParts.PartTypeEnum.EndPoint Then
                        AddRealEPToInput(pt)
                    ElseIf pt.pType = GlbParts.PartTypeEnum.InletOutletThermo Then
                        AddRealTCEPToInput(pt)
                    Else
                        AddPartToInput(pt, Nothing, Nothing)
                    End If

                    ' A nested complex part was already passed to AddPartToInput just above;
                    ' queuing it lets its own sub-parts be visited later.
                    If pt.pType = GlbParts.PartTypeEnum.Complex Then
                        Dim inpCmp As New inpComplex
                        inpCmp.prt = pt
                        lstComplexCmps.Add(inpCmp)
                        addMdlPartToDictionary(inpCmp)
                    End If
nextP:
                Next
            End While

            'setup network for mass and energy flow solution
            For Each pt As GlbParts.Part In GlbMain.CMod.parts

                ' Thermal-only parts are skipped because they carry no flow connection points that
                ' take part in a network.
                If pt.pType = GlbParts.PartTypeEnum.Capacitance OrElse pt.pType = GlbParts.PartTypeEnum.Resistance Then Continue For

                ' Complex parts are queued again so the second queue loop can build networks for
                ' their sub-parts.
                If pt.pType = GlbParts.PartTypeEnum.Complex Then
                    Dim inpCmp As New inpComplex
                    inpCmp.prt = pt
                    lstComplexCmps.Add(inpCmp)
                End If


                For Each cnxFP As GlbConnections.FlowCnxPt In pt.lstFlowCnxPts
                    ' A connection point already in dicCnxFlowNetwork was collected into an
                    ' earlier network, so no second network is built for it.
                    If dicCnxFlowNetwork.ContainsKey(cnxFP) Then Continue For

                    Dim netw As New inpFlowCnxNetwork
                    lstFlowCnxNetworks.Add(netw)

                    'Get the list of the associated connections
                    Dim lstCnx As New List(Of GlbConnections.Cnx)
                    lstCnx.Add(cnxFP)
                    ' Collects every flow connection point joined to cnxFP. The starting point is
                    ' then appended so it is part of the set even if the search does not return
                    ' it.
                    Dim lstFlowCnx As List(Of GlbConnections.FlowCnxPt) = getCptsAssocToCnxPt(cnxFP, lstCnx)
                    lstFlowCnx.Add(cnxFP)

                    For Each FP As GlbConnections.FlowCnxPt In lstFlowCnx
                        ' Guards against a point being returned more than once by the search.
                        If netw.lstFlowCnxPts.Contains(FP) Then Continue For
                        netw.lstFlowCnxPts.Add(FP)
                        ' A point keeps the first network it was mapped to.
                        If Not dicCnxFlowNetwork.ContainsKey(FP) Then dicCnxFlowNetwork.Add(FP, netw)

                        ' Only the listed part types are counted. A point on any other part type
                        ' stays in lstFlowCnxPts but is not counted among end points or flow bars,
                        ' so it does not affect how the network is reduced below.
                        Select Case FP.part.pType
                            Case GlbParts.PartTypeEnum.EndPoint, GlbParts.PartTypeEnum.InletOutletThermo
                                netw.lstEPs.Add(getMdlPartFromDictionary(FP.part))
                            Case GlbParts.PartTypeEnum.FlowBar, GlbParts.PartTypeEnum.Compressor, GlbParts.PartTypeEnum.Condenser, GlbParts.PartTypeEnum.Evaporator, GlbParts.PartTypeEnum.Valve,
                                 GlbParts.PartTypeEnum.Turbine, GlbParts.PartTypeEnum.Pump, GlbParts.PartTypeEnum.Pipe, GlbParts.PartTypeEnum.Boiler, GlbParts.PartTypeEnum.HeatExchanger, GlbParts.PartTypeEnum.MixingChamber, GlbParts.PartTypeEnum.Divider
                                netw.lstFBs.Add(getMdlPartFromDictionary(FP.part))
                        End Select
                    Next

                Next

            Next

            ' Same network building as the pass above, applied to sub-parts of complex parts.
            ' Nested complex parts are re-queued so that every level is covered.
            While lstComplexCmps.Count > 0
                Dim cmp As inpComplex = lstComplexCmps.Item(0)
                lstComplexCmps.RemoveAt(0)

                Dim cmodel As GlbParts.Part = cmp.prt
                For Each pt As GlbParts.Part In cmodel.subParts
                    If pt.pType = GlbParts.PartTypeEnum.Capacitance OrElse pt.pType = GlbParts.PartTypeEnum.Resistance Then GoTo nextP2

                    If pt.pType = GlbParts.PartTypeEnum.Complex Then
                        Dim inpCmp As New inpComplex
                        inpCmp.prt = pt
                        lstComplexCmps.Add(inpCmp)
                    End If


                    For Each cnxFP As GlbConnections.FlowCnxPt In pt.lstFlowCnxPts
                        If dicCnxFlowNetwork.ContainsKey(cnxFP) Then Continue For

                        Dim netw As New inpFlowCnxNetwork
                        lstFlowCnxNetworks.Add(netw)

                        'Get the list of the associated connections
                        Dim lstCnx As New List(Of GlbConnections.Cnx)
                        lstCnx.Add(cnxFP)
                        Dim lstFlowCnx As List(Of GlbConnections.FlowCnxPt) = getCptsAssocToCnxPt(cnxFP, lstCnx)
                        lstFlowCnx.Add(cnxFP)

                        For Each FP As GlbConnections.FlowCnxPt In lstFlowCnx
                            If netw.lstFlowCnxPts.Contains(FP) Then Continue For
                            netw.lstFlowCnxPts.Add(FP)
                            If Not dicCnxFlowNetwork.ContainsKey(FP) Then dicCnxFlowNetwork.Add(FP, netw)

                            Select Case FP.part.pType
                                Case GlbParts.PartTypeEnum.EndPoint, GlbParts.PartTypeEnum.InletOutletThermo
                                    netw.lstEPs.Add(getMdlPartFromDictionary(FP.part))
                                Case GlbParts.PartTypeEnum.FlowBar, GlbParts.PartTypeEnum.Compressor, GlbParts.PartTypeEnum.Condenser, GlbParts.PartTypeEnum.Evaporator,
                                     GlbParts.PartTypeEnum.Valve, GlbParts.PartTypeEnum.Turbine, GlbParts.PartTypeEnum.Pump, GlbParts.PartTypeEnum.Pipe, GlbParts.PartTypeEnum.Boiler, GlbParts.PartTypeEnum.HeatExchanger, GlbParts.PartTypeEnum.MixingChamber, GlbParts.PartTypeEnum.Divider
                                    netw.lstFBs.Add(getMdlPartFromDictionary(FP.part))
                            End Select
                        Next

                    Next
nextP2:
                Next
            End While

            ' Each network is reduced according to its counts. For example, 3 end points and 0
            ' flow bars give one mid point joined by 3 Bernoulli flow bars, while 1 end point and
            ' 2 flow bars give a mid point, 1 Bernoulli flow bar and both flow bars attached to
            ' the mid point.
            For Each netw As inpFlowCnxNetwork In lstFlowCnxNetworks
                Dim numEPs As Integer = netw.lstEPs.Count
                Dim numFBs As Integer = netw.lstFBs.Count
                Dim numParts As Integer = numEPs + numFBs

                ' With fewer than two counted parts there is nothing to join, so an error is
                ' logged. prt stays Nothing when the network has no counted part at all.
                If numParts < 2 Then
                    Dim pNam As String = ""
                    Dim pName As String = ""
                    Dim prt As GlbParts.Part = Nothing
                    If numFBs = 1 Then
                        prt = netw.lstFBs(0).prt
                    ElseIf numEPs = 1 Then
                        prt = netw.lstEPs(0).prt
                    End If
                    If prt IsNot Nothing Then
                        pNam = prt.GlobalKey
                        pName = GlbUtility.Util.getPartName(prt)
                    End If
                    lstErrors.Add(New PartMsg("Unconnected part", prt))
                ElseIf numParts = 2 Then
                    'Are both the parts flowbars
                    If numFBs = 2 Then
                        ' Two flow bars meeting at a point get a new mid point as their shared
                        ' end. Each end is chosen by the connection point's position in its part's
                        ' lstFlowCnxPts.
                        Dim ep As inpEP_Base = inpEP_Base.createMidPt(netw, cnxsForPressureSetting, cnxsForTemperatureSetting, cnxsForIntEnergySetting, cnxsForEnthalpySetting, cnxsForEntropySetting, cnxsForQualitySetting, cnxsForMassFlowRateSetting)
                        addMidPt(ep, netw)
                        For Each cnx As GlbConnections.FlowCnxPt In netw.lstFlowCnxPts
                            Select Case cnx.part.pType
                                Case GlbParts.PartTypeEnum.FlowBar
                                    Dim FB As inpFlowBar = getMdlPartFromDictionary(cnx.part)
                                    ' A two-ended part's first connection point is its EP1 or
                                    ' inlet; any other point counts as its EP2 or outlet.
                                    If Object.ReferenceEquals(cnx.part.lstFlowCnxPts(0), cnx) Then
                                        FB.setEP1(ep)
                                    Else
                                        FB.setEP2(ep)
                                    End If
                                Case GlbParts.PartTypeEnum.Compressor, GlbParts.PartTypeEnum.Condenser, GlbParts.PartTypeEnum.Evaporator, GlbParts.PartTypeEnum.Valve, GlbParts.PartTypeEnum.Turbine, GlbParts.PartTypeEnum.Pump, GlbParts.PartTypeEnum.Pipe, GlbParts.PartTypeEnum.Boiler, GlbParts.PartTypeEnum.MixingChamber, GlbParts.PartTypeEnum.Divider
                                    Dim FB As inpFlowbarTC = getMdlPartFromDictionary(cnx.part)
                                    If Object.ReferenceEquals(cnx.part.lstFlowCnxPts(0), cnx) Then
                                        FB.setInlet(ep, Me)
                                    Else
                                        FB.setOutlet(ep, Me)
                                    End If
                                ' Heat exchangers have four connection points, in the order inlet
                                ' 1, outlet 1, inlet 2, outlet 2. A point matching none of the
                                ' first four is left unwired.
                                Case GlbParts.PartTypeEnum.HeatExchanger
                                    Dim HX As inpHeatExchanger = getMdlPartFromDictionary(cnx.part)
                                    If Object.ReferenceEquals(cnx.part.lstFlowCnxPts(0), cnx) Then
                                        HX.setInlet1(ep, Me)
                                        ' For a flow path that is not thermo, the regular flow bar
                                        ' inside it is given the same end points as the heat
                                        ' exchanger's inlet or outlet.
                                        If Not HX.flowPath1.isThermo Then HX.flowPath1.inpRegFB.setEP1(ep)
                                    ElseIf Object.ReferenceEquals(cnx.part.lstFlowCnxPts(1), cnx) Then
                                        HX.setOutlet1(ep, Me)
                                        If Not HX.flowPath1.isThermo Then HX.flowPath1.inpRegFB.setEP2(ep)
                                    ElseIf Object.ReferenceEquals(cnx.part.lstFlowCnxPts(2), cnx) Then
                                        HX.setInlet2(ep, Me)
                                        If Not HX.flowPath2.isThermo Then HX.flowPath2.inpRegFB.setEP1(ep)
                                    ElseIf Object.ReferenceEquals(cnx.part.lstFlowCnxPts(3), cnx) Then
                                        HX.setOutlet2(ep, Me)
                                        If Not HX.flowPath2.isThermo Then HX.flowPath2.inpRegFB.setEP2(ep)
                                    End If
                            End Select
                        Next
                    ElseIf numEPs = 2 Then
                        ' Two end points joined directly need a flow bar between them, so a
                        ' Bernoulli flow bar is created to link them.
                        Dim ep1 As inpEP_Base = netw.lstEPs(0)
                        Dim ep2 As inpEP_Base = netw.lstEPs(1)
                        Dim FB As inpFlowBar = inpFlowBar.createBernoulliFB(ep1, ep2)
                        addBernoulliFlowbar(FB)
                    Else
                        ' One end point plus one flow bar: the existing end point serves as the
                        ' network's mid point, and the flow bar is attached to it directly with no
                        ' extra flow bar.
                        netw.midPt = netw.lstEPs(0)
                        setEPsusingNetwAndInpEP(netw, netw.lstEPs(0))
                    End If
                ElseIf numEPs = 0 Then
                    ' Three or more flow bars and no end point: a created mid point becomes the
                    ' common end for all of them.
                    Dim ep As inpEP_Base = inpEP_Base.createMidPt(netw, cnxsForPressureSetting, cnxsForTemperatureSetting, cnxsForIntEnergySetting, cnxsForEnthalpySetting, cnxsForEntropySetting, cnxsForQualitySetting, cnxsForMassFlowRateSetting)
                    addMidPt(ep, netw)
                    setEPsusingNetwAndInpEP(netw, ep)
                Else
                    If numFBs = 0 Then
                        ' Three or more end points and no flow bars: each end point is joined to a
                        ' shared mid point by its own Bernoulli flow bar, since end points cannot
                        ' be joined to each other directly.
                        Dim midEP As inpEP_Base = inpEP_Base.createMidPt(netw, cnxsForPressureSetting, cnxsForTemperatureSetting, cnxsForIntEnergySetting, cnxsForEnthalpySetting, cnxsForEntropySetting, cnxsForQualitySetting, cnxsForMassFlowRateSetting)

                        addMidPt(midEP, netw)

                        For Each EP As inpEP In netw.lstEPs
                            Dim FB As inpFlowBar = inpFlowBar.createBernoulliFB(EP, midEP)
                            addBernoulliFlowbar(FB)
                        Next
                    Else
                        ' Mixed case: the end points reach the mid point through Bernoulli flow
                        ' bars, and the flow bars are attached to the mid point directly.
                        Dim midEP As inpEP_Base = inpEP_Base.createMidPt(netw, cnxsForPressureSetting, cnxsForTemperatureSetting, cnxsForIntEnergySetting, cnxsForEnthalpySetting, cnxsForEntropySetting, cnxsForQualitySetting, cnxsForMassFlowRateSetting)
                        addMidPt(midEP, netw)
                        For Each EP As inpEP In netw.lstEPs
                            Dim FB As inpFlowBar = inpFlowBar.createBernoulliFB(EP, midEP)
                            addBernoulliFlowbar(FB)
                        Next
                        setEPsusingNetwAndInpEP(netw, midEP)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Attaches iep as the end of each flow-carrying part in the network at the connection
        ''' point that lies in this network. The end is chosen by the point's index in the part's
        ''' lstFlowCnxPts. End points in the network are not touched.
        ''' </summary>
        Public Sub setEPsusingNetwAndInpEP(ByVal netw As inpFlowCnxNetwork, ByVal iep As inpEP_Base)
            For Each cnx As GlbConnections.FlowCnxPt In netw.lstFlowCnxPts
                Select Case cnx.part.pType
                    Case GlbParts.PartTypeEnum.FlowBar
                        Dim FB As inpFlowBar = getMdlPartFromDictionary(cnx.part)
                        ' Only parts whose input object was gathered into this network's lstFBs
                        ' are wired.
                        If netw.lstFBs.Contains(FB) Then
                            If Object.ReferenceEquals(cnx.part.lstFlowCnxPts(0), cnx) Then
                                FB.setEP1(iep)
                            Else
                                FB.setEP2(iep)
                            End If
                        End If
                    Case GlbParts.PartTypeEnum.Compressor, GlbParts.PartTypeEnum.Condenser, GlbParts.PartTypeEnum.Evaporator, GlbParts.PartTypeEnum.Valve, GlbParts.PartTypeEnum.Turbine, GlbParts.PartTypeEnum.Pump, GlbParts.PartTypeEnum.Pipe, GlbParts.PartTypeEnum.Boiler, GlbParts.PartTypeEnum.MixingChamber, GlbParts.PartTypeEnum.Divider
                        Dim FB As inpFlowbarTC = getMdlPartFromDictionary(cnx.part)
                        If netw.lstFBs.Contains(FB) Then
                            ' For two-ended parts, index 0 is the inlet and any other index is the
                            ' outlet.
                            If Object.ReferenceEquals(cnx.part.lstFlowCnxPts(0), cnx) Then
                                FB.setInlet(iep, Me)
                            Else
                                FB.setOutlet(iep, Me)
                            End If
                        End If
                    Case GlbParts.PartTypeEnum.HeatExchanger
                        Dim HX As inpHeatExchanger = getMdlPartFromDictionary(cnx.part)
                        If netw.lstFBs.Contains(HX) Then
                            ' Indices 0 to 3 map to inlet 1, outlet 1, inlet 2 and outlet 2. A
                            ' non-thermo flow path also passes the end to its inner flow bar.
                            If Object.ReferenceEquals(cnx.part.lstFlowCnxPts(0), cnx) Then
                                HX.setInlet1(iep, Me)
                                If Not HX.flowPath1.isThermo Then HX.flowPath1.inpRegFB.setEP1(iep)
                            ElseIf Object.ReferenceEquals(cnx.part.lstFlowCnxPts(1), cnx) Then
                                HX.setOutlet1(iep, Me)
                                If Not HX.flowPath1.isThermo Then HX.flowPath1.inpRegFB.setEP2(iep)
                            ElseIf Object.ReferenceEquals(cnx.part.lstFlowCnxPts(2), cnx) Then
                                HX.setInlet2(iep, Me)
                                If Not HX.flowPath2.isThermo Then HX.flowPath2.inpRegFB.setEP1(iep)
                            ElseIf Object.ReferenceEquals(cnx.part.lstFlowCnxPts(3), cnx) Then
                                HX.setOutlet2(iep, Me)
                                If Not HX.flowPath2.isThermo Then HX.flowPath2.inpRegFB.setEP2(iep)
                            End If
                        End If
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Returns the capacitance record that addTCnxIcap stored for this thermal connection.
        ''' </summary>
        Public Function getInpCapFromThermalCnx(ByVal thermCnxPt As GlbConnections.Cnx) As inpCapacitance
            Return dicTCnxInpCap.Item(thermCnxPt)
        End Function


        ''' <summary>
        ''' Builds the capacitance record that a thermal connection refers to and stores it in
        ''' dicTCnxInpCap. Unsupported part types leave with nothing stored.
        ''' </summary>
        Public Sub addTCnxIcap(ByVal cnx As GlbConnections.Cnx, ByVal prt As GlbParts.Part)
            Dim cap As New inpCapacitance
            If prt.pType = GlbParts.PartTypeEnum.EndPoint Then
                cap.Type = inpResTypeEnum.Endpoint
                Dim ep As inpEP = getMdlPartFromDictionary(prt)
                ' An end point is referenced by its existing end point ID, and no new capacitance
                ' node is created.
                cap.Obj_ID = ep.EP_ID
            ElseIf prt.pType = GlbParts.PartTypeEnum.FlowBar Then
                cap.Type = inpResTypeEnum.Flowbar
                Dim FB As inpFlowBar = getMdlPartFromDictionary(prt)
                cap.Obj_ID = FB.FB_ID
                ' Nodes is refreshed from the part's "Number_of_Nodes" value each time. The
                ' thermal node is the one after the last, for example Nodes = 5 gives FB_Node_ID =
                ' 6.
                FB.Nodes = getFunctionNameOrConstant(prt, "Number_of_Nodes", True)
                cap.FB_Node_ID = FB.Nodes + 1
            ElseIf prt.pType = GlbParts.PartTypeEnum.Capacitance Then
                ' A new capacitance node takes the next IDcap value as both Cap_ID and Obj_ID, so
                ' IDs run 1, 2, 3 when IDcap starts at 0. It is also registered in the part
                ' dictionary and in lstCaps.
                cap.Type = inpResTypeEnum.CapNode
                IDcap += 1
                cap.Cap_ID = IDcap
                cap.Obj_ID = IDcap
                cap.prt = prt
                addMdlPartToDictionary(cap)
                lstCaps.Add(cap)
            ElseIf prt.pType = GlbParts.PartTypeEnum.ThermalPort Then
                'if Thermal Port is connected to a ThermalPipe (as a result of Resistance), find the projectFlowBar associated with System_pipe.
                Dim nodePipe As Boolean = False 'Determines if Thermal Port is part of a Thermal Pipe
                ' A thermal port belongs to a thermal pipe when its parent part is drawn as a
                ' GraphicalResist.
                If prt.parentPart IsNot Nothing Then
                    If TypeOf (prt.parentPart.graphicRep) Is GlbParts.Part.GraphicalResist Then
                        nodePipe = True
                    End If
                End If

                If nodePipe Then
                    'if Thermal Port is connected to a ThermalPipe
                    Dim ThermalPipeRes As GlbParts.Part = prt.parentPart
                    Dim BaseFB As GlbParts.Part = Nothing
                    ' Finds the resistance point whose port solver ID matches this port's key and
                    ' that is a pipe node. That node's part is the flow bar the port sits on; if
                    ' several match, the last one wins.
                    For Each Res As GlbConnections.ThermalCnxResPt In ThermalPipeRes.lstThermResPts
                        If Res.port.solverID = prt.Key Then
                            If Res.isThermPipeNode Then
                                BaseFB = Res.thermPipeNode.part
                            End If
                        End If
                    Next

                    ' A port on a pipe node refers to the base flow bar's node, the same way the
                    ' FlowBar case above does.
                    If BaseFB IsNot Nothing Then
                        'if found a projectFB as the base for its ThermalPipe
                        cap.Type = inpResTypeEnum.Flowbar
                        Dim FB As inpFlowBar = getMdlPartFromDictionary(BaseFB)
                        cap.Obj_ID = FB.FB_ID
                        FB.Nodes = getFunctionNameOrConstant(BaseFB, "Number_of_Nodes", True)
                        cap.FB_Node_ID = FB.Nodes + 1
                    Else
                        'if did not find a flowbar
                        cap.Type = inpResTypeEnum.CapNode
                        IDcap += 1
                        cap.Cap_ID = IDcap
                        cap.Obj_ID = IDcap
                        cap.prt = prt
                        addMdlPartToDictionary(cap)
                        lstCaps.Add(cap)
                    End If
                Else
                    'if ThermalPort is not a ThermalPipeNode
                    cap.Type = inpResTypeEnum.CapNode
                    ' A port with no flow bar behind it becomes its own capacitance node, numbered
                    ' from IDcap as above.
                    IDcap += 1
                    cap.Cap_ID = IDcap
                    cap.Obj_ID = IDcap
                    cap.prt = prt
                    addMdlPartToDictionary(cap)
                    lstCaps.Add(cap)
                End If
            Else
                ' Other part types get no record, so looking up this connection later through
                ' getInpCapFromThermalCnx will find nothing.
                Exit Sub
            End If
            ' Only the supported cases reach this line, and each connection is stored together
            ' with the record built above.
            dicTCnxInpCap.Add(cnx, cap)
        End Sub

    End Class
End Module

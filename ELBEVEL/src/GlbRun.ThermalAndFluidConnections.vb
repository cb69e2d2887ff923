' Builds the solver's thermal and fluid network inputs from the model's parts.
' SetLstOfThermalConnections makes two passes over the part hierarchy, using lstComplexCmps as a
' first-in-first-out queue to reach nested Complex parts. The first pass registers every thermal
' point and maps each Complex's outer thermal port to an inner capacitance in dicTCnxInpCap. The
' second pass turns Resistance parts into inpResistance records and looks up their ends in that
' dictionary, so the first pass must finish before the second starts. Fluid networks grow by a
' flood fill: PushCnxFldNet feeds two parallel stacks, CheckNeededCnxsForFluidNets pops them in
' pairs, and SetFluidNetworks_helper pushes unvisited neighbours, with dicCnxFluidNetwork serving
' as the visited set.
#Region "Imports"

Imports System.Text.RegularExpressions

#End Region


Partial Public Module GlbRun

    Partial Public Class clsInput

        ''' <summary>
        ''' Fills dicTCnxInpCap, lstResists and lstCaps for the whole model and advances the shared
        ''' IDres and IDcap counters. The resistance pass indexes dicTCnxInpCap directly, so any
        ''' resistance end not registered by the capacitance pass raises KeyNotFoundException.
        ''' </summary>
        Public Sub SetLstOfThermalConnections()

            Dim cmpPrt As GlbParts.Part
            Dim icmp As inpComplex


            'Extract CapNodes and Resistors
            For Each prt As GlbParts.Part In GlbMain.CMod.parts
                ' Top-level Complex parts are queued here, and their own thermal points are still
                ' registered below like those of any other part.
                If prt.pType = GlbParts.PartTypeEnum.Complex Then
                    icmp = New inpComplex()
                    icmp.prt = prt
                    lstComplexCmps.Add(icmp)
                End If

                For Each tcp As GlbConnections.ThermalCnxPartPt In prt.lstThermPartPts
                    addTCnxIcap(tcp, prt)
                Next
                For Each tcp As GlbConnections.ThermalPipePt In prt.lstThermPipePts
                    addTCnxIcap(tcp, prt)
                Next
            Next

            ' Taking from index 0 and appending nested Complex parts at the end gives a
            ' breadth-first walk of any depth. The loop exits only when the queue is empty, so the
            ' resistance pass can reuse the same list.
            While lstComplexCmps.Count > 0
                icmp = lstComplexCmps(0)
                lstComplexCmps.RemoveAt(0)
                cmpPrt = icmp.prt
                For Each sp As GlbParts.Part In cmpPrt.subParts
                    ' A ThermalPort subpart joins the inner network to a thermal point on the
                    ' enclosing Complex whose port solverID equals the subpart's Key.
                    If sp.pType = GlbParts.PartTypeEnum.ThermalPort Then

                        Dim tcnx_connect As GlbConnections.Cnx = Nothing
                        Dim prt_id As Integer = sp.Key

                        ' Both the part points and the resistor points of the Complex are
                        ' searched. No loop exits early, so if several points match, the last one
                        ' found wins.
                        For Each tp As GlbConnections.ThermalCnxPartPt In cmpPrt.lstThermPartPts
                            If tp.port.solverID = prt_id Then
                                tcnx_connect = tp
                            End If
                        Next
                        For Each tp As GlbConnections.ThermalCnxResPt In cmpPrt.lstThermResPts
                            If tp.port.solverID = prt_id Then
                                tcnx_connect = tp
                            End If
                        Next
                        ' A port with no matching outer point stops the whole build rather than
                        ' leaving a dangling link.
                        If tcnx_connect Is Nothing Then
                            Throw New Exception("ThermalPort part does not match any corresponding Complex Thermal Ports")
                        End If

                        ' Only the first part point of the ThermalPort is used, and the subpart is
                        ' expected to have at least one.
                        Dim tp_sub As GlbConnections.ThermalCnxPartPt = sp.lstThermPartPts(0)

                        addTCnxIcap(tp_sub, sp)

                        ' The outer point is mapped to the same capacitance record as the inner
                        ' point, so resistances attached to the Complex from outside resolve to
                        ' the inner node.
                        Dim single_icap As inpCapacitance = getInpCapFromThermalCnx(tp_sub)
                        ' Dictionary.Add throws if two ThermalPort subparts resolve to the same
                        ' outer point.
                        dicTCnxInpCap.Add(tcnx_connect, single_icap)


                    Else
                        ' Non-port subparts get the same treatment as top-level parts, and nested
                        ' Complex parts join the back of the queue.
                        If sp.pType = GlbParts.PartTypeEnum.Complex Then
                            icmp = New inpComplex()
                            icmp.prt = sp
                            lstComplexCmps.Add(icmp)
                        End If

                        For Each tcp As GlbConnections.ThermalCnxPartPt In sp.lstThermPartPts
                            addTCnxIcap(tcp, sp)
                        Next
                        For Each tcp As GlbConnections.ThermalPipePt In sp.lstThermPipePts
                            addTCnxIcap(tcp, sp)
                        Next

                    End If

                Next
            End While

            'Extract Resistors
            For Each prt As GlbParts.Part In GlbMain.CMod.parts
                ' The resistance pass: Complex parts are queued again because the capacitance loop
                ' left lstComplexCmps empty.
                If prt.pType = GlbParts.PartTypeEnum.Complex Then
                    icmp = New inpComplex()
                    icmp.prt = prt
                    lstComplexCmps.Add(icmp)
                ElseIf prt.pType = GlbParts.PartTypeEnum.Resistance Then
                    Dim res As New inpResistance()
                    res.prt = prt
                    ' The counter is incremented before use, so each id is one above the counter's
                    ' previous value.
                    IDres += 1
                    res.Res_ID = IDres

                    ' A resistance is read as exactly two end points at indexes 0 and 1; a part
                    ' with fewer raises an index error.
                    Dim t1 As GlbConnections.ThermalCnxResPt = prt.lstThermResPts(0)
                    Dim t2 As GlbConnections.ThermalCnxResPt = prt.lstThermResPts(1)

                    ' Each end resolves through a pipe node if it is flagged as one, otherwise
                    ' through a part point. If the chosen reference is Nothing, that end keeps the
                    ' record's default type and ids.
                    If t1.isThermPipeNode Then
                        If t1.thermPipeNode IsNot Nothing Then
                            Dim tp As inpCapacitance = Me.dicTCnxInpCap(CType(t1.thermPipeNode, GlbConnections.Cnx))
                            res.Type1 = tp.Type
                            res.ID1_Obj = tp.Obj_ID
                            res.ID1_FbNd = tp.FB_Node_ID
                        End If
                    ElseIf t1.thermCnxPartPt IsNot Nothing Then
                        Dim tp As inpCapacitance = Me.dicTCnxInpCap(CType(t1.thermCnxPartPt, GlbConnections.Cnx))
                        res.Type1 = tp.Type
                        res.ID1_Obj = tp.Obj_ID
                        res.ID1_FbNd = tp.FB_Node_ID
                    End If

                    ' The second end is resolved the same way as the first.
                    If t2.isThermPipeNode Then
                        If t2.thermPipeNode IsNot Nothing Then
                            Dim tp As inpCapacitance = Me.dicTCnxInpCap(CType(t2.thermPipeNode, GlbConnections.Cnx))
                            res.Type2 = tp.Type
                            res.ID2_Obj = tp.Obj_ID
                            res.ID2_FbNd = tp.FB_Node_ID
                        End If
                    ElseIf t2.thermCnxPartPt IsNot Nothing Then
                        Dim tp As inpCapacitance = Me.dicTCnxInpCap(CType(t2.thermCnxPartPt, GlbConnections.Cnx))
                        res.Type2 = tp.Type
                        res.ID2_Obj = tp.Obj_ID
                        res.ID2_FbNd = tp.FB_Node_ID
                    End If


                    ' When both ends are Flowbar or Endpoint, the resistance is split by a new
                    ' CapNode. For example, with IDres 4 and IDcap 7 on entry, res1 keeps id 5 and
                    ' runs from end 1 to cap 8, and res2 gets id 6 and runs from cap 8 to end 2.
                    If res.Type1 = inpResTypeEnum.Flowbar OrElse res.Type1 = inpResTypeEnum.Endpoint Then
                        If res.Type2 = inpResTypeEnum.Flowbar OrElse res.Type2 = inpResTypeEnum.Endpoint Then
                            'Insert CapNode in between resistances

                            'Add CapNode
                            Dim cap As New inpCapacitance()
                            IDcap += 1
                            cap.Cap_ID = IDcap
                            cap.Type = inpResTypeEnum.CapNode
                            ' The new node's starting temperature is the model's ambient value,
                            ' converted to a string like the other input fields.
                            cap.Temperature = CStr(GlbMain.CMod.modelVariables.getAmbientSI())
                            lstCaps.Add(cap)

                            'Copy logic of res
                            Dim res1 As New inpResistance()
                            Dim res2 As New inpResistance()

                            ' res1 keeps the original part and id, so whatever is tied to that id
                            ' still refers to the first half of the split.
                            res1.prt = res.prt
                            res1.Res_ID = res.Res_ID
                            res1.Type1 = res.Type1
                            res1.ID1_Obj = res.ID1_Obj
                            res1.ID1_FbNd = res.ID1_FbNd
                            res1.Type2 = inpResTypeEnum.CapNode
                            res1.ID2_Obj = cap.Cap_ID

                            'Setup res2
                            IDres += 1
                            ' res2 has no part behind it, and its Resistance is the fixed string
                            ' "0".
                            res2.prt = Nothing
                            res2.Res_ID = IDres
                            res2.Type1 = inpResTypeEnum.CapNode
                            res2.ID1_Obj = cap.Cap_ID
                            res2.Type2 = res.Type2
                            res2.ID2_Obj = res.ID2_Obj
                            res2.ID2_FbNd = res.ID2_FbNd
                            res2.Resistance = "0"

                            'Add reistances
                            lstResists.Add(res1)
                            lstResists.Add(res2)
                        Else
                            ' Only one end is Flowbar or Endpoint, so the record is added
                            ' unchanged.
                            lstResists.Add(res)
                        End If
                    Else
                        ' The first end is not Flowbar or Endpoint, so no CapNode is inserted.
                        lstResists.Add(res)
                    End If
                End If
            Next

            ' Resistances inside nested Complex parts get the same end resolution and splitting as
            ' top-level ones, processed breadth-first.
            While lstComplexCmps.Count > 0
                icmp = lstComplexCmps(0)
                lstComplexCmps.RemoveAt(0)
                cmpPrt = icmp.prt
                For Each sp As GlbParts.Part In cmpPrt.subParts
                    If sp.pType = GlbParts.PartTypeEnum.Complex Then
                        icmp = New inpComplex()
                        icmp.prt = sp
                        lstComplexCmps.Add(icmp)
                    ElseIf sp.pType = GlbParts.PartTypeEnum.Resistance Then
                        Dim res As New inpResistance()
                        res.prt = sp
                        IDres += 1
                        res.Res_ID = IDres

                        ' Same two-point rule as at top level: index 0 is end 1 and index 1 is end
                        ' 2.
                        Dim t1 As GlbConnections.ThermalCnxResPt = sp.lstThermResPts(0)
                        Dim t2 As GlbConnections.ThermalCnxResPt = sp.lstThermResPts(1)

                        If t1.isThermPipeNode Then
                            If t1.thermPipeNode IsNot Nothing Then
                                Dim tp As inpCapacitance = Me.dicTCnxInpCap(CType(t1.thermPipeNode, GlbConnections.Cnx))
                                res.Type1 = tp.Type
                                res.ID1_Obj = tp.Obj_ID
                                res.ID1_FbNd = tp.FB_Node_ID
                            End If
                        ElseIf t1.thermCnxPartPt IsNot Nothing Then
                            Dim tp As inpCapacitance = Me.dicTCnxInpCap(CType(t1.thermCnxPartPt, GlbConnections.Cnx))
                            res.Type1 = tp.Type
                            res.ID1_Obj = tp.Obj_ID
                            res.ID1_FbNd = tp.FB_Node_ID
                        End If

                        If t2.isThermPipeNode Then
                            If t2.thermPipeNode IsNot Nothing Then
                                Dim tp As inpCapacitance = Me.dicTCnxInpCap(CType(t2.thermPipeNode, GlbConnections.Cnx))
                                res.Type2 = tp.Type
                                res.ID2_Obj = tp.Obj_ID
                                res.ID2_FbNd = tp.FB_Node_ID
                            End If
                        ElseIf t2.thermCnxPartPt IsNot Nothing Then
                            Dim tp As inpCapacitance = Me.dicTCnxInpCap(CType(t2.thermCnxPartPt, GlbConnections.Cnx))
                            res.Type2 = tp.Type
                            res.ID2_Obj = tp.Obj_ID
                            res.ID2_FbNd = tp.FB_Node_ID
                        End If


                        ' Same Flowbar/Endpoint split rule; both counters advance exactly as in
                        ' the top-level branch.
                        If res.Type1 = inpResTypeEnum.Flowbar OrElse res.Type1 = inpResTypeEnum.Endpoint Then
                            If res.Type2 = inpResTypeEnum.Flowbar OrElse res.Type2 = inpResTypeEnum.Endpoint Then
                                'Insert CapNode in between resistances

                                'Add CapNode
                                Dim cap As New inpCapacitance()
                                IDcap += 1
                                cap.Cap_ID = IDcap
                                cap.Type = inpResTypeEnum.CapNode
                                cap.Temperature = CStr(GlbMain.CMod.modelVariables.getAmbientSI())
                                lstCaps.Add(cap)

                                'Copy logic of res
                                Dim res1 As New inpResistance()
                                Dim res2 As New inpResistance()

                                res1.prt = res.prt
                                res1.Res_ID = res.Res_ID
                                res1.Type1 = res.Type1
                                res1.ID1_Obj = res.ID1_Obj
                                res1.ID1_FbNd = res.ID1_FbNd
                                res1.Type2 = inpResTypeEnum.CapNode
                                res1.ID2_Obj = cap.Cap_ID

                                'Setup res2
                                IDres += 1
                                res2.prt = Nothing
                                res2.Res_ID = IDres
                                res2.Type1 = inpResTypeEnum.CapNode
                                res2.ID1_Obj = cap.Cap_ID
                                res2.Type2 = res.Type2
                                res2.ID2_Obj = res.ID2_Obj
                                res2.ID2_FbNd = res.ID2_FbNd
                                res2.Resistance = "0"

                                'Add reistances
                                lstResists.Add(res1)
                                lstResists.Add(res2)
                            Else
                                lstResists.Add(res)
                            End If
                        Else
                            lstResists.Add(res)
                        End If
                    End If

                Next
            End While

        End Sub


        ''' <summary>
        ''' The two stacks must stay paired, because every pop in CheckNeededCnxsForFluidNets takes
        ''' one connection and one network together.
        ''' </summary>
        Private Sub PushCnxFldNet(ByVal cnx As GlbConnections.Cnx, ByVal fluidNet As inpFluidNetwork)
            Me.lstCnxsToCheck.Push(cnx)
            Me.lstFluidNetsToCheck.Push(fluidNet)
        End Sub

        ''' <summary>
        ''' Handles one connection: it records any fluid or boundary setting carried by the
        ''' connection's part, then adds each unvisited neighbour to fluidNet, marks it in
        ''' dicCnxFluidNetwork and pushes it for later processing.
        ''' </summary>
        Private Sub SetFluidNetworks_helper(ByVal cnx As GlbConnections.Cnx, ByRef fluidNet As inpFluidNetwork)

            If TypeOf cnx Is GlbConnections.FlowCnxPt Then

                Dim cp As GlbConnections.FlowCnxPt = CType(cnx, GlbConnections.FlowCnxPt)
                Dim type, nm As String
                Dim mdlRefrnc As Boolean

                ' The part kind decides which setting, if any, this point contributes to the
                ' network.
                Select Case cp.part.pType
                    Case GlbParts.PartTypeEnum.Fluid

                        ' When Type evaluates to "2", the name is built from GetFluidsPath() plus
                        ' the file name with leading quote characters trimmed. Otherwise only the
                        ' lowercased file name is used. Either way the name starts with one
                        ' literal quote character.
                        type = cp.part.getEvaluatedSPropVal("Type", "0", True, False)
                        nm = ""
                        If type = "2" Then
                            nm = """" & GlbUtility.GetFluidsPath() & cp.part.getEvaluatedSPropVal("File_Name", "0", True, False).ToLower.TrimStart("""")
                        Else
                            nm = """" & cp.part.getEvaluatedSPropVal("File_Name", "0", True, False).ToLower
                        End If

                        ' In a thermo model, fluids are matched by type and case-insensitive name,
                        ' and the last match wins. If nothing matches, a new file fluid is created
                        ' and shared through lstFluids. Outside thermo models, the fluid comes
                        ' from a lookup by name and is added to lstFluids only if the name is not
                        ' already there.
                        mdlRefrnc = GlbMain.CMod.IsModelThermo()

                        If mdlRefrnc Then
                            'check for the same name

                            For Each f As GlbFluid.Fluid In lstFluids
                                If f.fluidType = type AndAlso f.name.ToLower = nm.ToLower Then
                                    fluidNet.fluid = f
                                End If
                            Next

                            If fluidNet.fluid Is Nothing Then
                                fluidNet.fluid = GlbFluid.Fluid.NewFileFluid(nm, type)
                                lstFluids.Add(fluidNet.fluid)
                            End If
                        Else
                            fluidNet.fluid = GlbFluid.Fluid.getFluidFromName(nm)
                            If Not GlbUtility.Util.ObjectExistsInList(fluidNet.fluid.name, lstFluids) Then
                                lstFluids.Add(fluidNet.fluid)
                            End If
                        End If

                    Case GlbParts.PartTypeEnum.SetPressureRef

                        ' A pressure reference also becomes the network's firstCnx, overwriting
                        ' any earlier one. Its value falls back to the string "101325" when the
                        ' property is absent.
                        fluidNet.firstCnx = cnx
                        If Not Me.cnxsForPressureSetting.ContainsKey(cnx) Then
                            Me.cnxsForPressureSetting.Add(cnx, cp.part.getEvaluatedSPropVal("Pressure", "101325", True, True))
                        End If

                    Case GlbParts.PartTypeEnum.SetTemperature

                        ' This and each following Set case keeps the first value recorded for a
                        ' connection, and ContainsKey makes later visits of the same connection
                        ' no-ops.
                        If Not Me.cnxsForTemperatureSetting.ContainsKey(cnx) Then
                            Me.cnxsForTemperatureSetting.Add(cnx, cp.part.getEvaluatedSPropVal("Temperature", "0", True, True))
                        End If

                    Case GlbParts.PartTypeEnum.SetInteralEnergy

                        If Not Me.cnxsForIntEnergySetting.ContainsKey(cnx) Then
                            Me.cnxsForIntEnergySetting.Add(cnx, cp.part.getEvaluatedSPropVal("Internal_Energy", "0", True, True))
                        End If

                    Case GlbParts.PartTypeEnum.SetEnthalpy

                        If Not Me.cnxsForEnthalpySetting.ContainsKey(cnx) Then
                            Me.cnxsForEnthalpySetting.Add(cnx, cp.part.getEvaluatedSPropVal("Enthalpy", "0", True, True))
                        End If

                    Case GlbParts.PartTypeEnum.SetEntropy

                        If Not Me.cnxsForEntropySetting.ContainsKey(cnx) Then
                            Me.cnxsForEntropySetting.Add(cnx, cp.part.getEvaluatedSPropVal("Entropy", "0", True, True))
                        End If

                    Case GlbParts.PartTypeEnum.SetQuality

                        If Not Me.cnxsForQualitySetting.ContainsKey(cnx) Then
                            Me.cnxsForQualitySetting.Add(cnx, cp.part.getEvaluatedSPropVal("Quality", "0", True, True))
                        End If

                    Case GlbParts.PartTypeEnum.SetMassFlowRate

                        If Not Me.cnxsForMassFlowRateSetting.ContainsKey(cnx) Then
                            Me.cnxsForMassFlowRateSetting.Add(cnx, cp.part.getEvaluatedSPropVal("Mass_Flow_Rate", "0", True, True))
                        End If

                End Select

                'Continue to Check for Neighbouring Connections
                If cp.isToCnxFlowNode Then
                    ' A point links either to a flow node or directly to another point. Only
                    ' neighbours not yet in dicCnxFluidNetwork are added, which stops the
                    ' traversal from cycling.
                    If cp.cnxFlowNode IsNot Nothing Then
                        If Not Me.dicCnxFluidNetwork.ContainsKey(CType(cp.cnxFlowNode, GlbConnections.Cnx)) Then
                            fluidNet.lstCnxs.Add(cp.cnxFlowNode)
                            Me.dicCnxFluidNetwork.Add(CType(cp.cnxFlowNode, GlbConnections.Cnx), fluidNet)
                            Me.PushCnxFldNet(cp.cnxFlowNode, fluidNet)
                        End If
                    End If

                Else
                    ' This is the direct point-to-point link.
                    If cp.cnxFlowPt IsNot Nothing Then
                        If Not Me.dicCnxFluidNetwork.ContainsKey(CType(cp.cnxFlowPt, GlbConnections.Cnx)) Then
                            fluidNet.lstCnxs.Add(cp.cnxFlowPt)
                            Me.dicCnxFluidNetwork.Add(CType(cp.cnxFlowPt, GlbConnections.Cnx), fluidNet)
                            Me.PushCnxFldNet(cp.cnxFlowPt, fluidNet)
                        End If
                    End If

                End If

                'Continue to Check Neighbouring Parts inside the part
                If cp.part.pType = GlbParts.PartTypeEnum.FlowPort Then
                    ' From a FlowPort inside a Complex, the walk steps outward to the parent's
                    ' point whose port solverID equals the FlowPort's Key.
                    Dim prt As GlbParts.Part = cp.part.parentPart
                    For Each cp_linked As GlbConnections.FlowCnxPt In prt.lstFlowCnxPts
                        If cp_linked.port.solverID = cp.part.Key Then
                            If Not Me.dicCnxFluidNetwork.ContainsKey(CType(cp_linked, GlbConnections.Cnx)) Then
                                fluidNet.lstCnxs.Add(cp_linked)
                                Me.dicCnxFluidNetwork.Add(CType(cp_linked, GlbConnections.Cnx), fluidNet)
                                Me.PushCnxFldNet(cp_linked, fluidNet)
                            End If
                        End If
                    Next
                ElseIf cp.part.pType = GlbParts.PartTypeEnum.Complex Then

                    ' From a Complex backed by a Model, the walk steps inward to the first point
                    ' of the FlowPort subpart whose Key equals this point's port solverID. Complex
                    ' parts not backed by a Model are not crossed.
                    If TypeOf cp.part.partTypeLink Is GlbModel.Model Then
                        For Each sbp As GlbParts.Part In cp.part.subParts

                            If sbp.pType = GlbParts.PartTypeEnum.FlowPort Then
                                If sbp.Key = cp.port.solverID Then
                                    Dim cnxx As GlbConnections.FlowCnxPt = sbp.lstFlowCnxPts(0)
                                    If Not dicCnxFluidNetwork.ContainsKey(CType(cnxx, GlbConnections.Cnx)) Then
                                        fluidNet.lstCnxs.Add(cnxx)
                                        dicCnxFluidNetwork.Add(CType(cnxx, GlbConnections.Cnx), fluidNet)
                                        Me.PushCnxFldNet(cnxx, fluidNet)
                                    End If
                                End If
                            End If
                        Next
                    End If
                ElseIf cp.part.pType = GlbParts.PartTypeEnum.HeatExchanger Then
                    'heat exchanger connections are internal
                    'do nothing
                Else


                    ' For any other part, every other flow point on the same part joins the
                    ' network, so fluid passes through the part. The reference check skips the
                    ' point being processed.
                    For Each cp_linked As GlbConnections.FlowCnxPt In cp.part.lstFlowCnxPts
                        If Not cnx Is cp_linked Then

                            If Not Me.dicCnxFluidNetwork.ContainsKey(CType(cp_linked, GlbConnections.Cnx)) Then
                                fluidNet.lstCnxs.Add(cp_linked)
                                Me.dicCnxFluidNetwork.Add(CType(cp_linked, GlbConnections.Cnx), fluidNet)
                                Me.PushCnxFldNet(cp_linked, fluidNet)
                            End If
                        End If

                    Next
                End If

            ElseIf TypeOf cnx Is GlbConnections.FlowCnxNode Then
                ' A node fans out to all its attached points and to any chained nodes.
                Dim cn As GlbConnections.FlowCnxNode = CType(cnx, GlbConnections.FlowCnxNode)
                For Each cp_ As GlbConnections.FlowCnxPt In cn.flowCnxPts
                    If Not Me.dicCnxFluidNetwork.ContainsKey(CType(cp_, GlbConnections.Cnx)) Then
                        fluidNet.lstCnxs.Add(cp_)
                        Me.dicCnxFluidNetwork.Add(CType(cp_, GlbConnections.Cnx), fluidNet)
                        Me.PushCnxFldNet(cp_, fluidNet)
                    End If

                Next
                For Each cn_ As GlbConnections.FlowCnxNode In cn.flowCnxNodes

                    If Not Me.dicCnxFluidNetwork.ContainsKey(CType(cn_, GlbConnections.Cnx)) Then
                        fluidNet.lstCnxs.Add(cn_)
                        Me.dicCnxFluidNetwork.Add(CType(cn_, GlbConnections.Cnx), fluidNet)
                        Me.PushCnxFldNet(cn_, fluidNet)
                    End If

                Next

            End If

        End Sub
        ''' <summary>
        ''' Drains the paired stacks. Last-in-first-out order makes the fill depth-first. The loop
        ''' ends because a connection is pushed only when it is first added to dicCnxFluidNetwork.
        ''' Nothing happens unless a caller has pushed a starting connection.
        ''' </summary>
        Private Sub CheckNeededCnxsForFluidNets()

            Do While Me.lstCnxsToCheck.Count > 0
                Dim cnx As GlbConnections.Cnx = lstCnxsToCheck.Pop()
                Dim fluidNet As inpFluidNetwork = lstFluidNetsToCheck.Pop()

                ' The helper may push more entries while this loop runs, and those are handled in
                ' later iterations.
                Me.SetFluidNetworks_helper(cnx, fluidNet)

            Loop

        End Sub

    End Class


End Module

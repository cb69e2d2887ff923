''' <summary>
''' Partitions the model's flow connections into fluid networks: every connection point and flow
''' node that fluid can pass between is put into one network, each network gets a fluid and a loop
''' number, and values set by setter parts are recorded per connection. SetFluidNetworks drives the
''' work: it walks the top-level parts, then descends level by level into complex parts through a
''' queue, seeding networks and draining the pending work after each seed.
''' CheckNeededCnxsForFluidNets drains two parallel stacks filled by PushCnxFldNet, and
''' SetFluidNetworks_helper spreads a network across peer points, flow nodes, flow ports and the
''' other points of the same part, pushing each newly claimed connection. dicCnxFluidNetwork is
''' shared by all these steps as both the result map and the visited set. SetFluidNetworkLoopIDs
''' runs last, once every network is complete.
''' </summary>
Module GlbLoop
    ''' <summary>
    ''' Holds both the results of network building and its working stacks; callers read the public
    ''' lists and dictionaries once SetFluidNetworks has returned.
    ''' </summary>
    Public Class LoopInfo
        ''' <summary>
        ''' FIFO work queue of complex parts whose sub-parts still need networks; items are taken
        ''' from index 0 and nested complexes appended at the end, so nesting is walked one level at
        ''' a time.
        ''' </summary>
        Public lstComplexCmps As New List(Of GlbRun.clsInput.inpComplex)
        ''' <summary>
        ''' Every network in creation order; SetFluidNetworkLoopIDs numbers them in this order.
        ''' </summary>
        Public lstFluidNetworks As New List(Of GlbRun.clsInput.inpFluidNetwork)

        ''' <summary>
        ''' Maps each claimed connection to its network. A key is added exactly when the connection
        ''' is added to that network's lstCnxs, so ContainsKey is the visited test that stops a
        ''' connection from being claimed or pushed twice, and Add would throw on a duplicate.
        ''' </summary>
        Public dicCnxFluidNetwork As New Dictionary(Of GlbConnections.Cnx, GlbRun.clsInput.inpFluidNetwork)

        ''' <summary>
        ''' Pending connections and their networks, kept as two parallel stacks: PushCnxFldNet and
        ''' CheckNeededCnxsForFluidNets always push and pop them together, so the top of one belongs
        ''' with the top of the other.
        ''' </summary>
        Private lstCnxsToCheck As New Stack(Of GlbConnections.Cnx)
        Private lstFluidNetsToCheck As New Stack(Of GlbRun.clsInput.inpFluidNetwork)

        ''' <summary>
        ''' Evaluated Pressure string per connection of a SetPressureRef part; the first value
        ''' recorded for a connection is kept and later ones are ignored.
        ''' </summary>
        Public cnxsForPressureSetting As New Dictionary(Of GlbConnections.Cnx, String)

        ''' <summary>
        ''' The setter dictionaries below follow the same rule as the pressure one: connection to
        ''' evaluated property string, first value wins.
        ''' </summary>
        Public cnxsForTemperatureSetting As New Dictionary(Of GlbConnections.Cnx, String)
        Public cnxsForIntEnergySetting As New Dictionary(Of GlbConnections.Cnx, String)
        Public cnxsForEnthalpySetting As New Dictionary(Of GlbConnections.Cnx, String)
        Public cnxsForEntropySetting As New Dictionary(Of GlbConnections.Cnx, String)
        Public cnxsForQualitySetting As New Dictionary(Of GlbConnections.Cnx, String)
        Public cnxsForMassFlowRateSetting As New Dictionary(Of GlbConnections.Cnx, String)
        Public cnxsForDensitySetting As New Dictionary(Of GlbConnections.Cnx, String)

        ''' <summary>
        ''' Fluid objects shared across networks, so networks that name the same type and file reuse
        ''' one Fluid instead of each creating its own.
        ''' </summary>
        Public lstFluids As New List(Of GlbFluid.Fluid)

        ''' <summary>
        ''' Builds all networks from the current model. Order matters: top-level parts are handled
        ''' first, so the flow ports inside a complex can later find their outer connection already
        ''' in a network and join it.
        ''' </summary>
        Public Sub SetFluidNetworks()
            ' Only the complex queue is reset here; the network lists, dictionaries and fluids
            ' keep whatever earlier calls left in them.
            lstComplexCmps.Clear()

            ' Only the model's top-level parts are walked here; complex parts are just queued, and
            ' their sub-parts are handled after every top-level part.
            For Each prt As GlbParts.Part In GlbMain.CMod.parts
                If prt.pType = GlbParts.PartTypeEnum.Complex Then
                    Dim comp As New GlbRun.clsInput.inpComplex
                    comp.prt = prt
                    lstComplexCmps.Add(comp)
                ElseIf prt.pType = GlbParts.PartTypeEnum.HeatExchanger Then
                    ' A heat exchanger is treated as two separate streams: points 0 and 1 form one
                    ' network and points 2 and 3 another, and the helper never links across the
                    ' part, so the sides stay apart. The part must have at least four connection
                    ' points.
                    Dim cnx1 As GlbConnections.FlowCnxPt = prt.lstFlowCnxPts(0)
                    Dim cnx2 As GlbConnections.FlowCnxPt = prt.lstFlowCnxPts(1)

                    Dim fluidNet As GlbRun.clsInput.inpFluidNetwork = Nothing
                    Dim fluidNet2 As GlbRun.clsInput.inpFluidNetwork = Nothing
                    ' If point 0 already has a network, point 1 joins it; if only point 1 has one,
                    ' point 0 joins that; otherwise both start a new network. When both are
                    ' already assigned nothing changes, even if they sit in different networks.
                    If dicCnxFluidNetwork.ContainsKey(cnx1) Then
                        fluidNet = dicCnxFluidNetwork(cnx1)
                        If Not dicCnxFluidNetwork.ContainsKey(cnx2) Then
                            fluidNet.lstCnxs.Add(cnx2)
                            dicCnxFluidNetwork.Add(cnx2, fluidNet)

                            ' Each new member is pushed and the stack drained at once, so
                            ' everything reachable from this side is filled in before the other
                            ' side is looked at.
                            PushCnxFldNet(cnx2, fluidNet)
                            CheckNeededCnxsForFluidNets()
                        End If
                    ElseIf dicCnxFluidNetwork.ContainsKey(cnx2) Then
                        fluidNet = dicCnxFluidNetwork(cnx2)

                        fluidNet.lstCnxs.Add(cnx1)
                        dicCnxFluidNetwork.Add(cnx1, fluidNet)

                        PushCnxFldNet(cnx1, fluidNet)
                        CheckNeededCnxsForFluidNets()
                    Else
                        fluidNet = New GlbRun.clsInput.inpFluidNetwork
                        lstFluidNetworks.Add(fluidNet)

                        fluidNet.lstCnxs.Add(cnx1)
                        dicCnxFluidNetwork.Add(cnx1, fluidNet)

                        fluidNet.lstCnxs.Add(cnx2)
                        dicCnxFluidNetwork.Add(cnx2, fluidNet)

                        PushCnxFldNet(cnx1, fluidNet)
                        PushCnxFldNet(cnx2, fluidNet)
                        CheckNeededCnxsForFluidNets()
                    End If

                    ' Same three-way choice for the second stream, using points 2 and 3.
                    Dim cnx3 As GlbConnections.FlowCnxPt = prt.lstFlowCnxPts(2)
                    Dim cnx4 As GlbConnections.FlowCnxPt = prt.lstFlowCnxPts(3)

                    If dicCnxFluidNetwork.ContainsKey(cnx3) Then
                        fluidNet2 = dicCnxFluidNetwork(cnx3)
                        If Not dicCnxFluidNetwork.ContainsKey(cnx4) Then
                            fluidNet2.lstCnxs.Add(cnx4)
                            dicCnxFluidNetwork.Add(cnx4, fluidNet2)

                            PushCnxFldNet(cnx4, fluidNet2)
                            CheckNeededCnxsForFluidNets()
                        End If
                    ElseIf dicCnxFluidNetwork.ContainsKey(cnx4) Then
                        fluidNet2 = dicCnxFluidNetwork(cnx4)

                        fluidNet2.lstCnxs.Add(cnx3)
                        dicCnxFluidNetwork.Add(cnx3, fluidNet2)

                        PushCnxFldNet(cnx3, fluidNet2)
                        CheckNeededCnxsForFluidNets()
                    Else
                        fluidNet2 = New GlbRun.clsInput.inpFluidNetwork
                        lstFluidNetworks.Add(fluidNet2)

                        fluidNet2.lstCnxs.Add(cnx3)
                        dicCnxFluidNetwork.Add(cnx3, fluidNet2)

                        fluidNet2.lstCnxs.Add(cnx4)
                        dicCnxFluidNetwork.Add(cnx4, fluidNet2)

                        PushCnxFldNet(cnx3, fluidNet2)
                        PushCnxFldNet(cnx4, fluidNet2)
                        CheckNeededCnxsForFluidNets()
                    End If
                Else
                    'we will keep one fluid net for all fluid non parent parts...
                    Dim fluidNet As GlbRun.clsInput.inpFluidNetwork = Nothing
                    ' Points already claimed, usually by an earlier flood through a neighbouring
                    ' part, are skipped; one network is created lazily, only when some point of
                    ' this part is still unclaimed, and shared by all its unclaimed points.
                    For Each cnx As GlbConnections.FlowCnxPt In prt.lstFlowCnxPts
                        If dicCnxFluidNetwork.ContainsKey(cnx) Then Continue For
                        If fluidNet Is Nothing Then
                            fluidNet = New GlbRun.clsInput.inpFluidNetwork
                            lstFluidNetworks.Add(fluidNet)
                        End If

                        'handle the "SetPressureRef" part and the "Fluid" part here
                        Select Case prt.pType
                            ' The network's fluid is looked up in lstFluids by type and lowercased
                            ' file name, the last match winning, and created and added to the list
                            ' only if none matches. Unlike the helper, this path always uses
                            ' GetFluidFullFileName and never checks whether the model is thermo.
                            Case GlbParts.PartTypeEnum.Fluid

                                Dim fluidFileName As String = GlbUtility.Util.GetFluidFullFileName(prt)
                                Dim fluidType As String = prt.getEvaluatedSPropVal("Type", "0", True, False)
                                For Each fl As GlbFluid.Fluid In lstFluids
                                    If fl.fluidType = fluidType AndAlso fl.name.ToLower = fluidFileName Then
                                        fluidNet.fluid = fl
                                    End If
                                Next
                                If fluidNet.fluid Is Nothing Then
                                    fluidNet.fluid = GlbFluid.Fluid.NewFileFluid(fluidFileName, fluidType)
                                    lstFluids.Add(fluidNet.fluid)
                                End If
                            ' The network's firstCnx becomes this point, so a later SetPressureRef
                            ' in the same network overwrites it; the pressure is read with 101325
                            ' as the second argument where the other setters pass 0.
                            Case GlbParts.PartTypeEnum.SetPressureRef
                                fluidNet.firstCnx = cnx
                                If Not cnxsForPressureSetting.ContainsKey(fluidNet.firstCnx) Then
                                    cnxsForPressureSetting.Add(fluidNet.firstCnx, prt.getEvaluatedSPropVal("Pressure", "101325", True, True))
                                End If
                            ' Each setter part records its evaluated value against this one point;
                            ' the ContainsKey guard keeps the first value seen for a point.
                            Case GlbParts.PartTypeEnum.SetTemperature
                                If Not cnxsForTemperatureSetting.ContainsKey(cnx) Then
                                    cnxsForTemperatureSetting.Add(cnx, prt.getEvaluatedSPropVal("Temperature", "0", True, True))
                                End If
                            Case GlbParts.PartTypeEnum.SetInteralEnergy
                                If Not cnxsForIntEnergySetting.ContainsKey(cnx) Then
                                    cnxsForIntEnergySetting.Add(cnx, prt.getEvaluatedSPropVal("Internal_Energy", "0", True, True))
                                End If
                            Case GlbParts.PartTypeEnum.SetEnthalpy
                                If Not cnxsForEnthalpySetting.ContainsKey(cnx) Then
                                    cnxsForEnthalpySetting.Add(cnx, prt.getEvaluatedSPropVal("Enthalpy", "0", True, True))
                                End If
                            Case GlbParts.PartTypeEnum.SetEntropy
                                If Not cnxsForEntropySetting.ContainsKey(cnx) Then
                                    cnxsForEntropySetting.Add(cnx, prt.getEvaluatedSPropVal("Entropy", "0", True, True))
                                End If
                            Case GlbParts.PartTypeEnum.SetQuality
                                If Not cnxsForQualitySetting.ContainsKey(cnx) Then
                                    cnxsForQualitySetting.Add(cnx, prt.getEvaluatedSPropVal("Quality", "0", True, True))
                                End If
                            Case GlbParts.PartTypeEnum.SetMassFlowRate
                                If Not cnxsForMassFlowRateSetting.ContainsKey(cnx) Then
                                    cnxsForMassFlowRateSetting.Add(cnx, prt.getEvaluatedSPropVal("Mass_Flow_Rate", "0", True, True))
                                End If
                            Case GlbParts.PartTypeEnum.SetDensity
                                If Not cnxsForDensitySetting.ContainsKey(cnx) Then
                                    cnxsForDensitySetting.Add(cnx, prt.getEvaluatedSPropVal("Density", "0", True, True))
                                End If
                        End Select


                        ' Claim the point, push it and drain at once: the helper then visits its
                        ' peer connection and, for ordinary parts, the part's other points, so
                        ' later points of this part are usually found already claimed.
                        fluidNet.lstCnxs.Add(cnx)
                        dicCnxFluidNetwork.Add(cnx, fluidNet)

                        PushCnxFldNet(cnx, fluidNet)
                        CheckNeededCnxsForFluidNets()
                    Next
                End If
            Next

            ' Descent into complex parts. It runs after all top-level networks exist, so a flow
            ' port sub-part can inherit the network of the outer connection it stands for.
            While lstComplexCmps.Count > 0
                Dim comp As GlbRun.clsInput.inpComplex = lstComplexCmps.Item(0)
                lstComplexCmps.RemoveAt(0)

                Dim prt As GlbParts.Part = comp.prt
                For Each subp As GlbParts.Part In prt.subParts
                    If subp.pType = GlbParts.PartTypeEnum.FlowPort Then
                        Dim prtCnx As GlbConnections.FlowCnxPt = Nothing

                        ' The outer connection for this flow port is the parent's point whose port
                        ' solverID equals the sub-part's Key; the loop keeps the last match. No
                        ' match aborts the whole build with an exception.
                        Dim key As Integer = subp.Key
                        For Each flCnx As GlbConnections.FlowCnxPt In prt.lstFlowCnxPts
                            If flCnx.port.solverID = key Then prtCnx = flCnx
                        Next
                        If prtCnx Is Nothing Then Throw New Exception("FlowPort part does not match any corresponding Complex Flow Ports")
                        ' When the outer connection has no network nothing is seeded here; the
                        ' second loop below skips flow ports, so their inner point is claimed only
                        ' if a flood from inside reaches it.
                        If dicCnxFluidNetwork.ContainsKey(prtCnx) Then
                            Dim fluidNet As GlbRun.clsInput.inpFluidNetwork = dicCnxFluidNetwork(prtCnx)
                            If Not fluidNet Is Nothing Then
                                ' Only the flow port's first point is joined; draining then
                                ' carries the outer network into the complex's interior.
                                Dim cnx As GlbConnections.FlowCnxPt = subp.lstFlowCnxPts(0)
                                If Not dicCnxFluidNetwork.ContainsKey(cnx) Then
                                    fluidNet.lstCnxs.Add(cnx)
                                    dicCnxFluidNetwork.Add(cnx, fluidNet)

                                    PushCnxFldNet(cnx, fluidNet)
                                    CheckNeededCnxsForFluidNets()
                                End If
                            End If
                        End If
                    End If
                Next

                ' Second pass over the same sub-parts: nested complexes go to the back of the
                ' queue, and every other part except flow ports gets the per-part treatment of the
                ' top-level pass.
                For Each subp As GlbParts.Part In prt.subParts
                    If subp.pType = GlbParts.PartTypeEnum.Complex Then
                        Dim subcomp As New GlbRun.clsInput.inpComplex
                        subcomp.prt = subp
                        lstComplexCmps.Add(subcomp)
                    ElseIf subp.pType = GlbParts.PartTypeEnum.FlowPort Then
                        'do nothing
                    Else
                        'we will keep one fluid net for all fluid non parent parts...
                        Dim fluidNet As GlbRun.clsInput.inpFluidNetwork = Nothing
                        ' Same per-part rule as the top-level pass, except that a heat exchanger
                        ' starts a new network at its second side.
                        For Each cnx As GlbConnections.FlowCnxPt In subp.lstFlowCnxPts
                            ' With all four points unclaimed, points 0 and 1 share one new network
                            ' and points 2 and 3 get a second. Unlike the top-level pass, a
                            ' claimed point's network is never reused for its unclaimed partner;
                            ' the partner starts a new one.
                            If subp.pType = GlbParts.PartTypeEnum.HeatExchanger AndAlso Object.ReferenceEquals(cnx, subp.lstFlowCnxPts(2)) Then fluidNet = Nothing
                            If Not dicCnxFluidNetwork.ContainsKey(cnx) Then
                                If fluidNet Is Nothing Then
                                    fluidNet = New GlbRun.clsInput.inpFluidNetwork
                                    lstFluidNetworks.Add(fluidNet)
                                End If

                                'handle the "SetPressureRef" part and the "Fluid" part here
                                Select Case subp.pType
                                    ' Same fluid lookup as the top-level pass: match on type and
                                    ' lowercased full file name, otherwise create and share a new
                                    ' fluid.
                                    Case GlbParts.PartTypeEnum.Fluid
                                        Dim fluidFileName As String = GlbUtility.Util.GetFluidFullFileName(subp)

                                        Dim fluidType As String = subp.getEvaluatedSPropVal("Type", "0", True, False)
                                        For Each fl As GlbFluid.Fluid In lstFluids
                                            If fl.fluidType = fluidType AndAlso fl.name.ToLower = fluidFileName Then
                                                fluidNet.fluid = fl
                                            End If
                                        Next
                                        If fluidNet.fluid Is Nothing Then
                                            fluidNet.fluid = GlbFluid.Fluid.NewFileFluid(fluidFileName, fluidType)
                                            lstFluids.Add(fluidNet.fluid)
                                        End If
                                    Case GlbParts.PartTypeEnum.SetPressureRef
                                        fluidNet.firstCnx = cnx
                                        If Not cnxsForPressureSetting.ContainsKey(fluidNet.firstCnx) Then
                                            cnxsForPressureSetting.Add(fluidNet.firstCnx, subp.getEvaluatedSPropVal("Pressure", "101325", True, True))
                                        End If
                                    Case GlbParts.PartTypeEnum.SetTemperature
                                        If Not cnxsForTemperatureSetting.ContainsKey(cnx) Then
                                            cnxsForTemperatureSetting.Add(cnx, subp.getEvaluatedSPropVal("Temperature", "0", True, True))
                                        End If
                                    Case GlbParts.PartTypeEnum.SetInteralEnergy
                                        If Not cnxsForIntEnergySetting.ContainsKey(cnx) Then
                                            cnxsForIntEnergySetting.Add(cnx, subp.getEvaluatedSPropVal("Internal_Energy", "0", True, True))
                                        End If
                                    Case GlbParts.PartTypeEnum.SetEnthalpy
                                        If Not cnxsForEnthalpySetting.ContainsKey(cnx) Then
                                            cnxsForEnthalpySetting.Add(cnx, subp.getEvaluatedSPropVal("Enthalpy", "0", True, True))
                                        End If
                                    Case GlbParts.PartTypeEnum.SetEntropy
                                        If Not cnxsForEntropySetting.ContainsKey(cnx) Then
                                            cnxsForEntropySetting.Add(cnx, subp.getEvaluatedSPropVal("Entropy", "0", True, True))
                                        End If
                                    Case GlbParts.PartTypeEnum.SetQuality
                                        If Not cnxsForQualitySetting.ContainsKey(cnx) Then
                                            cnxsForQualitySetting.Add(cnx, subp.getEvaluatedSPropVal("Quality", "0", True, True))
                                        End If
                                    Case GlbParts.PartTypeEnum.SetMassFlowRate
                                        If Not cnxsForMassFlowRateSetting.ContainsKey(cnx) Then
                                            cnxsForMassFlowRateSetting.Add(cnx, subp.getEvaluatedSPropVal("Mass_Flow_Rate", "0", True, True))
                                        End If
                                    Case GlbParts.PartTypeEnum.SetDensity
                                        If Not cnxsForDensitySetting.ContainsKey(cnx) Then
                                            cnxsForDensitySetting.Add(cnx, subp.getEvaluatedSPropVal("Density", "0", True, True))
                                        End If
                                End Select

                                ' Claimed and flooded immediately, as in the top-level pass.
                                fluidNet.lstCnxs.Add(cnx)
                                dicCnxFluidNetwork.Add(cnx, fluidNet)

                                PushCnxFldNet(cnx, fluidNet)
                                CheckNeededCnxsForFluidNets()
                            End If
                        Next
                    End If
                Next
            End While

            CheckNeededCnxsForFluidNets()
            ' An exception while numbering is reported through PrintErr and not rethrown, so
            ' SetFluidNetworks still returns normally with its networks built, though some may
            ' lack loop IDs.
            Try
                SetFluidNetworkLoopIDs()
            Catch ex As Exception
                GlbUtility.Util.PrintErr(ex, False, "")
            End Try
        End Sub

        ''' <summary>
        ''' Callers claim the connection in dicCnxFluidNetwork before pushing it; that order is what
        ''' keeps a connection from ever being queued twice.
        ''' </summary>
        Private Sub PushCnxFldNet(ByVal cnx As GlbConnections.Cnx, ByVal fluidNet As GlbRun.clsInput.inpFluidNetwork)
            lstCnxsToCheck.Push(cnx)
            lstFluidNetsToCheck.Push(fluidNet)
        End Sub

        ''' <summary>
        ''' Drains the pending stacks last-in first-out, so networks are filled depth-first. The
        ''' helper may push more while this runs, and the loop ends only when nothing new was
        ''' claimed; it always ends because each connection is pushed only when first added to
        ''' dicCnxFluidNetwork.
        ''' </summary>
        Private Sub CheckNeededCnxsForFluidNets()
            While lstCnxsToCheck.Count > 0
                Dim cnx As GlbConnections.Cnx = lstCnxsToCheck.Pop()
                Dim fNet As GlbRun.clsInput.inpFluidNetwork = lstFluidNetsToCheck.Pop()
                SetFluidNetworks_helper(cnx, fNet)
            End While
        End Sub

        ''' <summary>
        ''' Processes one claimed connection: records any fluid or setter value from its part, then
        ''' claims every connection fluid can reach from it and pushes each one for later. Networks
        ''' are never merged, so a neighbour already in another network stays there.
        ''' </summary>
        Private Sub SetFluidNetworks_helper(ByVal cnx As GlbConnections.Cnx, ByRef fluidNet As GlbRun.clsInput.inpFluidNetwork)
            If TypeOf cnx Is GlbConnections.FlowCnxPt Then
                Dim flCnx As GlbConnections.FlowCnxPt = CType(cnx, GlbConnections.FlowCnxPt)
                Select Case flCnx.part.pType
                    ' Type "2" takes the full file name from GetFluidFullFileName; any other type
                    ' uses the lowercased File_Name property with a double-quote character in
                    ' front, and that exact string is the key compared with each fluid's
                    ' lowercased name.
                    Case GlbParts.PartTypeEnum.Fluid
                        Dim fluidType As String = flCnx.part.getEvaluatedSPropVal("Type", "0", True, False)

                        Dim fluidFileName As String = ""
                        If fluidType = "2" Then
                            fluidFileName = GlbUtility.Util.GetFluidFullFileName(flCnx.part)
                        Else
                            fluidFileName = """" + flCnx.part.getEvaluatedSPropVal("File_Name", "0", True, False).ToLower
                        End If
                        Dim isthermo As Boolean = GlbMain.CMod.IsModelThermo()
                        ' In a thermo model a fluid matching type and name replaces the network's
                        ' fluid, last match winning, and a new one is created only when the
                        ' network still has none.
                        If isthermo Then
                            For Each fl As GlbFluid.Fluid In lstFluids
                                If fl.fluidType = fluidType AndAlso fl.name.ToLower = fluidFileName Then
                                    fluidNet.fluid = fl
                                End If
                            Next
                            If fluidNet.fluid Is Nothing Then
                                fluidNet.fluid = GlbFluid.Fluid.NewFileFluid(fluidFileName, fluidType)
                                lstFluids.Add(fluidNet.fluid)
                            End If
                        Else
                            fluidNet.fluid = GlbFluid.Fluid.getFluidFromName(fluidFileName)
                            If Not GlbUtility.Util.ObjectExistsInList(fluidNet.fluid.name, lstFluids) Then lstFluids.Add(fluidNet.fluid)
                        End If
                    ' The latest SetPressureRef point processed becomes the network's firstCnx,
                    ' while the pressure value itself is kept only once per point.
                    Case GlbParts.PartTypeEnum.SetPressureRef
                        fluidNet.firstCnx = cnx
                        If Not cnxsForPressureSetting.ContainsKey(cnx) Then
                            cnxsForPressureSetting.Add(cnx, flCnx.part.getEvaluatedSPropVal("Pressure", "101325", True, True))
                        End If
                    Case GlbParts.PartTypeEnum.SetTemperature
                        If Not cnxsForTemperatureSetting.ContainsKey(cnx) Then
                            cnxsForTemperatureSetting.Add(cnx, flCnx.part.getEvaluatedSPropVal("Temperature", "0", True, True))
                        End If
                    Case GlbParts.PartTypeEnum.SetInteralEnergy
                        If Not cnxsForIntEnergySetting.ContainsKey(cnx) Then
                            cnxsForIntEnergySetting.Add(cnx, flCnx.part.getEvaluatedSPropVal("Internal_Energy", "0", True, True))
                        End If
                    Case GlbParts.PartTypeEnum.SetEnthalpy
                        If Not cnxsForEnthalpySetting.ContainsKey(cnx) Then
                            cnxsForEnthalpySetting.Add(cnx, flCnx.part.getEvaluatedSPropVal("Enthalpy", "0", True, True))
                        End If
                    Case GlbParts.PartTypeEnum.SetEntropy
                        If Not cnxsForEntropySetting.ContainsKey(cnx) Then
                            cnxsForEntropySetting.Add(cnx, flCnx.part.getEvaluatedSPropVal("Entropy", "0", True, True))
                        End If
                    Case GlbParts.PartTypeEnum.SetQuality
                        If Not cnxsForQualitySetting.ContainsKey(cnx) Then
                            cnxsForQualitySetting.Add(cnx, flCnx.part.getEvaluatedSPropVal("Quality", "0", True, True))
                        End If
                    Case GlbParts.PartTypeEnum.SetMassFlowRate
                        If Not cnxsForMassFlowRateSetting.ContainsKey(cnx) Then
                            cnxsForMassFlowRateSetting.Add(cnx, flCnx.part.getEvaluatedSPropVal("Mass_Flow_Rate", "0", True, True))
                        End If
                    Case GlbParts.PartTypeEnum.SetDensity
                        If Not cnxsForDensitySetting.ContainsKey(cnx) Then
                            cnxsForDensitySetting.Add(cnx, flCnx.part.getEvaluatedSPropVal("Density", "0", True, True))
                        End If
                End Select


                ' First cross the link leaving this point: either to the flow node it attaches to,
                ' or directly to the peer point on the neighbouring part.
                If flCnx.isToCnxFlowNode Then
                    If flCnx.cnxFlowNode IsNot Nothing Then
                        If Not dicCnxFluidNetwork.ContainsKey(flCnx.cnxFlowNode) Then
                            fluidNet.lstCnxs.Add(flCnx.cnxFlowNode)
                            dicCnxFluidNetwork.Add(flCnx.cnxFlowNode, fluidNet)
                            PushCnxFldNet(flCnx.cnxFlowNode, fluidNet)
                        End If
                    End If
                ElseIf flCnx.cnxFlowPt IsNot Nothing Then
                    If Not dicCnxFluidNetwork.ContainsKey(flCnx.cnxFlowPt) Then
                        fluidNet.lstCnxs.Add(flCnx.cnxFlowPt)
                        dicCnxFluidNetwork.Add(flCnx.cnxFlowPt, fluidNet)
                        PushCnxFldNet(flCnx.cnxFlowPt, fluidNet)
                    End If
                End If

                ' Then cross the part itself. A flow port leads out to the parent complex's point
                ' whose port solverID equals the flow port's Key.
                If flCnx.part.pType = GlbParts.PartTypeEnum.FlowPort Then
                    'add in another cnx that connects to the flowport
                    Dim prt As GlbParts.Part = flCnx.part.parentPart
                    For Each cnx2 As GlbConnections.FlowCnxPt In prt.lstFlowCnxPts
                        If cnx2.port.solverID = flCnx.part.Key Then
                            If Not dicCnxFluidNetwork.ContainsKey(cnx2) Then
                                fluidNet.lstCnxs.Add(cnx2)
                                dicCnxFluidNetwork.Add(cnx2, fluidNet)
                                PushCnxFldNet(cnx2, fluidNet)
                            End If
                        End If
                    Next
                ElseIf flCnx.part.pType = GlbParts.PartTypeEnum.Complex Then
                    ' A complex leads inward to the first point of the flow-port sub-part whose
                    ' Key equals this point's port solverID, but only when its partTypeLink is a
                    ' GlbModel.Model; otherwise the flood stops at the complex's boundary.
                    If TypeOf flCnx.part.partTypeLink Is GlbModel.Model Then
                        'add in another cnx that connects to the complex
                        For Each subprt As GlbParts.Part In flCnx.part.subParts
                            If subprt.pType = GlbParts.PartTypeEnum.FlowPort Then
                                If subprt.Key = flCnx.port.solverID Then
                                    Dim cnx2 As GlbConnections.FlowCnxPt = subprt.lstFlowCnxPts(0)
                                    If Not dicCnxFluidNetwork.ContainsKey(cnx2) Then
                                        fluidNet.lstCnxs.Add(cnx2)
                                        dicCnxFluidNetwork.Add(cnx2, fluidNet)
                                        PushCnxFldNet(cnx2, fluidNet)
                                    End If
                                End If
                            End If
                        Next
                    End If
                ElseIf flCnx.part.pType = GlbParts.PartTypeEnum.HeatExchanger Then

                Else
                    ' Any other part joins all its points into the network; heat exchangers are
                    ' left out by the empty branch above, which keeps their two streams in
                    ' separate networks.
                    For Each cnx2 As GlbConnections.FlowCnxPt In flCnx.part.lstFlowCnxPts
                        If Not Object.ReferenceEquals(cnx, cnx2) Then
                            If Not dicCnxFluidNetwork.ContainsKey(cnx2) Then
                                fluidNet.lstCnxs.Add(cnx2)
                                dicCnxFluidNetwork.Add(cnx2, fluidNet)

                                PushCnxFldNet(cnx2, fluidNet)
                            End If
                        End If
                    Next
                End If
            ElseIf TypeOf cnx Is GlbConnections.FlowCnxNode Then
                ' A flow node joins everything attached to it: its connection points and any
                ' further nodes linked to it.
                Dim flCnx As GlbConnections.FlowCnxNode = CType(cnx, GlbConnections.FlowCnxNode)
                For Each flCnxPt As GlbConnections.FlowCnxPt In flCnx.flowCnxPts
                    If Not dicCnxFluidNetwork.ContainsKey(flCnxPt) Then
                        fluidNet.lstCnxs.Add(flCnxPt)
                        dicCnxFluidNetwork.Add(flCnxPt, fluidNet)
                        PushCnxFldNet(flCnxPt, fluidNet)
                    End If
                Next
                For Each flNode As GlbConnections.FlowCnxNode In flCnx.flowCnxNodes
                    If Not dicCnxFluidNetwork.ContainsKey(flNode) Then
                        fluidNet.lstCnxs.Add(flNode)
                        dicCnxFluidNetwork.Add(flNode, fluidNet)
                        PushCnxFldNet(flNode, fluidNet)
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Marks a network thermo when any of its connection points reports IsInThermoLoop (flow
        ''' nodes are not checked) and numbers thermo and non-thermo networks with separate counters
        ''' from 1, in lstFluidNetworks order. For networks A non-thermo, B thermo, C non-thermo the
        ''' loop IDs are 1, 1 and 2, so a loop ID is unique only together with isThermo.
        ''' </summary>
        Private Sub SetFluidNetworkLoopIDs()
            Dim nonThermoLoopCount As Integer = 1
            Dim thermoLoopCount As Integer = 1

            For m As Integer = 0 To lstFluidNetworks.Count - 1
                Dim fnet As GlbRun.clsInput.inpFluidNetwork = lstFluidNetworks.Item(m)
                Dim isThermo As Boolean = False
                ' The scan stops at the first thermo point, since one is enough to mark the whole
                ' network.
                For Each cnx As GlbConnections.Cnx In fnet.lstCnxs
                    If TypeOf cnx Is GlbConnections.FlowCnxPt Then
                        If CType(cnx, GlbConnections.FlowCnxPt).IsInThermoLoop() Then
                            isThermo = True
                            Exit For
                        End If
                    End If
                Next
                fnet.isThermo = isThermo
                If isThermo Then
                    fnet.loopID = thermoLoopCount
                    thermoLoopCount += 1
                Else
                    fnet.loopID = nonThermoLoopCount
                    nonThermoLoopCount += 1
                End If
            Next
        End Sub
    End Class
End Module

' Splits every flow connection point of the model into fluid networks, then numbers those
' networks, and also holds helpers for checking part values, building property input names and
' rewriting table references. SetFluidNetworks works from a single map from connection point to
' network, dicCnxFluidNetwork. A point that is already in the map is never moved. So the order in
' which parts are visited decides which network a shared point joins. Each time a point is added,
' the same steps run: add it to the network's list, add it to the map, call PushCnxFldNet, then
' call CheckNeededCnxsForFluidNets. Complex parts go on a queue and are handled after all
' top-level parts, and after that SetFluidNetworkLoopIDs gives each network its loop number.
Partial Public Module GlbRun

    Partial Public Class clsInput

        ''' <summary>
        ''' Marker that ReplaceTableNameWithNameWPartKey places between the part key and the table
        ''' name for part-type-definition tables, e.g. TBLPRE &amp; "7" &amp; "P#" &amp; "T[3]".
        ''' </summary>
        Public Const TBLPRT As String = "P#"

        '' Sets for "Set Cmps"

        Public Sub SetFluidNetworks()

            ' lstComplexCmps is the work queue for complexes, so it is emptied first; otherwise
            ' entries from an earlier run would be processed again.
            lstComplexCmps.Clear()

            ' First pass covers only top-level parts; complex subparts are reached later through
            ' the queue.
            For Each prt As GlbParts.Part In CMod.parts
                ' Complexes get no network of their own here; they are queued so their subparts
                ' are handled after every top-level point has been mapped.
                If prt.pType = GlbParts.PartTypeEnum.Complex Then
                    Dim subNet As New inpComplex
                    subNet.prt = prt
                    lstComplexCmps.Add(subNet)
                ElseIf prt.pType = GlbParts.PartTypeEnum.HeatExchanger Then
                    ' Reads points 0 to 3 without a count check, so a heat exchanger must have at
                    ' least four flow points or an index exception ends the run.
                    Dim hxCnx1 As GlbConnections.FlowCnxPt = prt.lstFlowCnxPts(0)
                    Dim hxCnx2 As GlbConnections.FlowCnxPt = prt.lstFlowCnxPts(1)
                    Dim fldNet As inpFluidNetwork = Nothing
                    Dim fldNet2 As inpFluidNetwork = Nothing

                    ' set cnxs[0 and 1 for pipe] and [2 and 3 for shell] as part of fld networks based on whether they have already been added to a particular fld network
                    If dicCnxFluidNetwork.ContainsKey(hxCnx1) Then
                        ' Pipe side, first point already mapped: the second point joins the same
                        ' network unless it is mapped too; if both are mapped, even to different
                        ' networks, nothing changes.
                        fldNet = dicCnxFluidNetwork(hxCnx1)
                        If Not dicCnxFluidNetwork.ContainsKey(hxCnx2) Then
                            fldNet.lstCnxs.Add(hxCnx2)
                            dicCnxFluidNetwork.Add(hxCnx2, fldNet)
                            PushCnxFldNet(hxCnx2, fldNet)
                            CheckNeededCnxsForFluidNets()
                        End If
                    Else
                        ' Only the second point is mapped, so the first point is pulled into its
                        ' network.
                        If dicCnxFluidNetwork.ContainsKey(hxCnx2) Then
                            fldNet = dicCnxFluidNetwork(hxCnx2)
                            fldNet.lstCnxs.Add(hxCnx1)
                            dicCnxFluidNetwork.Add(hxCnx1, fldNet)
                            PushCnxFldNet(hxCnx1, fldNet)
                            CheckNeededCnxsForFluidNets()
                        Else
                            ' Neither pipe point is mapped yet, so a new network is created,
                            ' registered in lstFluidNetworks, and given both points before either
                            ' one is pushed.
                            fldNet = New inpFluidNetwork
                            lstFluidNetworks.Add(fldNet)
                            fldNet.lstCnxs.Add(hxCnx1)
                            dicCnxFluidNetwork.Add(hxCnx1, fldNet)
                            fldNet.lstCnxs.Add(hxCnx2)
                            dicCnxFluidNetwork.Add(hxCnx2, fldNet)
                            PushCnxFldNet(hxCnx1, fldNet)
                            PushCnxFldNet(hxCnx2, fldNet)
                            CheckNeededCnxsForFluidNets()
                        End If
                    End If

                    ' Shell side repeats the pipe-side steps on its own network variable, so this
                    ' code never puts the shell points into the pipe network.
                    Dim hxCnx3 As GlbConnections.FlowCnxPt = prt.lstFlowCnxPts(2)
                    Dim hxCnx4 As GlbConnections.FlowCnxPt = prt.lstFlowCnxPts(3)

                    If dicCnxFluidNetwork.ContainsKey(hxCnx3) Then
                        fldNet2 = dicCnxFluidNetwork(hxCnx3)
                        If Not dicCnxFluidNetwork.ContainsKey(hxCnx4) Then
                            fldNet2.lstCnxs.Add(hxCnx4)
                            dicCnxFluidNetwork.Add(hxCnx4, fldNet2)
                            PushCnxFldNet(hxCnx4, fldNet2)
                            CheckNeededCnxsForFluidNets()
                        End If
                    Else
                        If dicCnxFluidNetwork.ContainsKey(hxCnx4) Then
                            fldNet2 = dicCnxFluidNetwork(hxCnx4)
                            fldNet2.lstCnxs.Add(hxCnx3)
                            dicCnxFluidNetwork.Add(hxCnx3, fldNet2)
                            PushCnxFldNet(hxCnx3, fldNet2)
                            CheckNeededCnxsForFluidNets()
                        Else
                            fldNet2 = New inpFluidNetwork
                            lstFluidNetworks.Add(fldNet2)
                            fldNet2.lstCnxs.Add(hxCnx3)
                            dicCnxFluidNetwork.Add(hxCnx3, fldNet2)
                            fldNet2.lstCnxs.Add(hxCnx4)
                            dicCnxFluidNetwork.Add(hxCnx4, fldNet2)
                            PushCnxFldNet(hxCnx3, fldNet2)
                            PushCnxFldNet(hxCnx4, fldNet2)
                            CheckNeededCnxsForFluidNets()
                        End If
                    End If

                Else
                    ' For every other part, the unmapped points share one network that is created
                    ' only when the first unmapped point is found. Points that are already mapped
                    ' keep their network. So a two-point part with one mapped point puts its other
                    ' point in a new network.
                    Dim fldNet As inpFluidNetwork = Nothing
                    For Each flCnx As GlbConnections.FlowCnxPt In prt.lstFlowCnxPts
                        If Not dicCnxFluidNetwork.ContainsKey(flCnx) Then
                            If fldNet Is Nothing Then
                                fldNet = New inpFluidNetwork
                                lstFluidNetworks.Add(fldNet)
                            End If

                            ' These settings run only for points that were unmapped here, so a
                            ' point that was already mapped gets no fluid or setting from this
                            ' part.
                            Select Case prt.pType
                                Case GlbParts.PartTypeEnum.Fluid
                                    ' The lookup key is a quote, then the fluids path, then the
                                    ' lowercased file name with its leading quotes removed. A
                                    ' stored fluid matches when its type is equal and its
                                    ' lowercased name equals this key. If several match, the last
                                    ' one wins.
                                    Dim flNm As String = """" & GlbUtility.GetFluidsPath & prt.getEvaluatedSPropVal("File_Name", "0", True, False).ToLower.TrimStart(""""c)
                                    Dim flTp As String = prt.getEvaluatedSPropVal("Type", "0", True, False)
                                    For Each fld As GlbFluid.Fluid In lstFluids
                                        If fld.fluidType = flTp AndAlso fld.name.ToLower = flNm Then
                                            fldNet.fluid = fld
                                        End If
                                    Next
                                    ' When nothing matches, a file fluid is made and added to
                                    ' lstFluids, so later parts with the same name and type reuse
                                    ' it instead of creating another.
                                    If fldNet.fluid Is Nothing Then
                                        fldNet.fluid = GlbFluid.Fluid.NewFileFluid(flNm, flTp)
                                        lstFluids.Add(fldNet.fluid)
                                    End If

                                Case GlbParts.PartTypeEnum.SetPressureRef
                                    ' Each SetPressureRef point replaces the network's firstCnx,
                                    ' and that point is the key for the pressure value. This call
                                    ' passes "101325" where the other settings pass "0".
                                    fldNet.firstCnx = flCnx
                                    If Not cnxsForPressureSetting.ContainsKey(fldNet.firstCnx) Then
                                        cnxsForPressureSetting.Add(fldNet.firstCnx, prt.getEvaluatedSPropVal("Pressure", "101325", True, True))
                                    End If
                                Case GlbParts.PartTypeEnum.SetTemperature
                                    ' Each setting dictionary is keyed by point, and the first
                                    ' value stored for a point is kept.
                                    If Not cnxsForTemperatureSetting.ContainsKey(flCnx) Then
                                        cnxsForTemperatureSetting.Add(flCnx, prt.getEvaluatedSPropVal("Temperature", "0", True, True))
                                    End If
                                Case GlbParts.PartTypeEnum.SetInteralEnergy
                                    If Not cnxsForIntEnergySetting.ContainsKey(flCnx) Then
                                        cnxsForIntEnergySetting.Add(flCnx, prt.getEvaluatedSPropVal("Internal_Energy", "0", True, True))
                                    End If
                                Case GlbParts.PartTypeEnum.SetEnthalpy
                                    If Not cnxsForEnthalpySetting.ContainsKey(flCnx) Then
                                        cnxsForEnthalpySetting.Add(flCnx, prt.getEvaluatedSPropVal("Enthalpy", "0", True, True))
                                    End If
                                Case GlbParts.PartTypeEnum.SetEntropy
                                    If Not cnxsForEntropySetting.ContainsKey(flCnx) Then
                                        cnxsForEntropySetting.Add(flCnx, prt.getEvaluatedSPropVal("Entropy", "0", True, True))
                                    End If
                                Case GlbParts.PartTypeEnum.SetQuality
                                    If Not cnxsForQualitySetting.ContainsKey(flCnx) Then
                                        cnxsForQualitySetting.Add(flCnx, prt.getEvaluatedSPropVal("Quality", "0", True, True))
                                    End If
                                Case GlbParts.PartTypeEnum.SetMassFlowRate
                                    If Not cnxsForMassFlowRateSetting.ContainsKey(flCnx) Then
                                        cnxsForMassFlowRateSetting.Add(flCnx, prt.getEvaluatedSPropVal("Mass_Flow_Rate", "0", True, True))
                                    End If
                            End Select
                            ' The same four bookkeeping steps as at every other assignment site.
                            ' The map entry must exist before the next lookup, or Add would throw
                            ' on a duplicate key.
                            fldNet.lstCnxs.Add(flCnx)
                            dicCnxFluidNetwork.Add(flCnx, fldNet)
                            PushCnxFldNet(flCnx, fldNet)
                            CheckNeededCnxsForFluidNets()
                        End If
                    Next
                End If
            Next

            ' FIFO queue: index 0 is removed, and nested complexes are appended at the end, so
            ' complexes are handled breadth-first and a parent is always handled before its
            ' children.
            While lstComplexCmps.Count > 0
                Dim subNet As inpComplex = lstComplexCmps(0)
                lstComplexCmps.RemoveAt(0)
                Dim prt As GlbParts.Part = subNet.prt

                '' get fluid networks for cnxs internal to complexes that are connected to the complex ports
                For Each subPrt As GlbParts.Part In prt.subParts
                    ' FlowPort subparts link the inner network to the network already assigned to
                    ' the matching outer port of the complex.
                    If subPrt.pType = GlbParts.PartTypeEnum.FlowPort Then
                        Dim cmpPort As GlbConnections.FlowCnxPt = Nothing
                        ' The port number is subPrt.Key. Every outer point is checked, and if
                        ' several ports share that solverID, the last one wins.
                        Dim num As Integer = subPrt.Key
                        For Each flCnx As GlbConnections.FlowCnxPt In prt.lstFlowCnxPts
                            If flCnx.port.solverID = num Then cmpPort = flCnx
                        Next

                        ' The exception leaves SetFluidNetworks, so the final check and loop
                        ' numbering do not run.
                        If cmpPort Is Nothing Then Throw New System.Exception("FlowPort part does not match any corresponding Complex Flow Ports")

                        ' If the outer port has no network, the FlowPort's inner point stays
                        ' unmapped here, and the second pass skips FlowPorts.
                        If dicCnxFluidNetwork.ContainsKey(cmpPort) Then
                            Dim fldNet As inpFluidNetwork = dicCnxFluidNetwork(cmpPort)
                            If fldNet IsNot Nothing Then
                                ' Only the FlowPort's first point is linked.
                                Dim subCnx As GlbConnections.FlowCnxPt = subPrt.lstFlowCnxPts(0)
                                If Not dicCnxFluidNetwork.ContainsKey(subCnx) Then
                                    fldNet.lstCnxs.Add(subCnx)
                                    dicCnxFluidNetwork.Add(subCnx, fldNet)
                                    PushCnxFldNet(subCnx, fldNet)
                                    CheckNeededCnxsForFluidNets()
                                End If
                            End If
                        End If
                    End If
                Next

                '' get fluid networks for other subparts not yet added
                For Each subPrt As GlbParts.Part In prt.subParts
                    ' Nested complex: queued rather than recursed, so its ports can be linked once
                    ' this complex's points are mapped.
                    If subPrt.pType = GlbParts.PartTypeEnum.Complex Then
                        Dim cmp As New clsInput.inpComplex
                        cmp.prt = subPrt
                        lstComplexCmps.Add(cmp)
                    ElseIf subPrt.pType <> GlbParts.PartTypeEnum.FlowPort Then

                        Dim fldNet As inpFluidNetwork = Nothing
                        ' Same steps as the top-level branch for other parts. There is no
                        ' heat-exchanger branch here, so a heat exchanger inside a complex puts
                        ' all its unmapped points in one network.
                        For Each flCnx As GlbConnections.FlowCnxPt In subPrt.lstFlowCnxPts
                            If Not dicCnxFluidNetwork.ContainsKey(flCnx) Then
                                If fldNet Is Nothing Then
                                    fldNet = New inpFluidNetwork
                                    lstFluidNetworks.Add(fldNet)
                                End If

                                Select Case subPrt.pType
                                    Case GlbParts.PartTypeEnum.Fluid
                                        Dim flNm As String = """" & GlbUtility.GetFluidsPath & subPrt.getEvaluatedSPropVal("File_Name", "0", True, False).ToLower.TrimStart(""""c)
                                        Dim flTp As String = subPrt.getEvaluatedSPropVal("Type", "0", True, False)
                                        For Each fld As GlbFluid.Fluid In lstFluids
                                            If fld.fluidType = flTp AndAlso fld.name.ToLower = flNm Then
                                                fldNet.fluid = fld
                                            End If
                                        Next
                                        If fldNet.fluid Is Nothing Then
                                            fldNet.fluid = GlbFluid.Fluid.NewFileFluid(flNm, flTp)
                                            lstFluids.Add(fldNet.fluid)
                                        End If
                                    Case GlbParts.PartTypeEnum.SetPressureRef
                                        fldNet.firstCnx = flCnx

                                        If Not cnxsForPressureSetting.ContainsKey(fldNet.firstCnx) Then
                                            cnxsForPressureSetting.Add(fldNet.firstCnx, subPrt.getEvaluatedSPropVal("Pressure", "101325", True, True))
                                        End If
                                    Case GlbParts.PartTypeEnum.SetTemperature
                                        If Not cnxsForTemperatureSetting.ContainsKey(flCnx) Then
                                            cnxsForTemperatureSetting.Add(flCnx, subPrt.getEvaluatedSPropVal("Temperature", "0", True, True))
                                        End If
                                    Case GlbParts.PartTypeEnum.SetInteralEnergy
                                        If Not cnxsForIntEnergySetting.ContainsKey(flCnx) Then
                                            cnxsForIntEnergySetting.Add(flCnx, subPrt.getEvaluatedSPropVal("Internal_Energy", "0", True, True))
                                        End If
                                    Case GlbParts.PartTypeEnum.SetEnthalpy
                                        If Not cnxsForEnthalpySetting.ContainsKey(flCnx) Then
                                            cnxsForEnthalpySetting.Add(flCnx, subPrt.getEvaluatedSPropVal("Enthalpy", "0", True, True))
                                        End If
                                    Case GlbParts.PartTypeEnum.SetEntropy
                                        If Not cnxsForEntropySetting.ContainsKey(flCnx) Then
                                            cnxsForEntropySetting.Add(flCnx, subPrt.getEvaluatedSPropVal("Entropy", "0", True, True))
                                        End If
                                    Case GlbParts.PartTypeEnum.SetQuality
                                        If Not cnxsForQualitySetting.ContainsKey(flCnx) Then
                                            cnxsForQualitySetting.Add(flCnx, subPrt.getEvaluatedSPropVal("Quality", "0", True, True))
                                        End If
                                    Case GlbParts.PartTypeEnum.SetMassFlowRate
                                        If Not cnxsForMassFlowRateSetting.ContainsKey(flCnx) Then
                                            cnxsForMassFlowRateSetting.Add(flCnx, subPrt.getEvaluatedSPropVal("Mass_Flow_Rate", "0", True, True))
                                        End If
                                End Select
                                fldNet.lstCnxs.Add(flCnx)
                                dicCnxFluidNetwork.Add(flCnx, fldNet)
                                PushCnxFldNet(flCnx, fldNet)
                                CheckNeededCnxsForFluidNets()
                            End If
                        Next
                    End If
                Next
            End While

            ' Runs once more after every point has been assigned.
            CheckNeededCnxsForFluidNets()
            ' Loop-numbering errors are printed and not rethrown, so the networks already built
            ' stay in place.
            Try
                SetFluidNetworkLoopIDs()
            Catch ex As Exception
                Util.PrintErr(ex, False, "")
            End Try
        End Sub

        ''' <summary>
        ''' Uses two counters, so thermo and plain networks are numbered separately and each count
        ''' starts at 1. For example, networks [thermo, plain, thermo] get loopIDs 1, 1, 2, and
        ''' loopID alone does not tell them apart without isThermo.
        ''' </summary>
        Private Sub SetFluidNetworkLoopIDs()
            Dim delta As Integer = 1
            Dim loopID As Integer = 1
            For i As Integer = 0 To lstFluidNetworks.Count - 1
                Dim fn As inpFluidNetwork = lstFluidNetworks(i)
                Dim bIsThermoLoop As Boolean = False
                ' lstCnxs is checked only for FlowCnxPt entries, and the search stops at the first
                ' point that is in a thermo loop.
                For Each cnx As GlbConnections.Cnx In fn.lstCnxs
                    If TypeOf cnx Is GlbConnections.FlowCnxPt Then
                        Dim flCnx As GlbConnections.FlowCnxPt = CType(cnx, GlbConnections.FlowCnxPt)
                        If flCnx.IsInThermoLoop() Then
                            bIsThermoLoop = True
                            Exit For
                        End If
                    End If
                Next
                fn.isThermo = bIsThermoLoop
                If bIsThermoLoop Then
                    fn.loopID = loopID
                    loopID += 1
                Else
                    fn.loopID = delta
                    delta += 1
                End If
            Next
        End Sub

        ''' <summary>
        ''' Non-numeric text, such as an expression, is not checked at all. A number is an error
        ''' when it is 0 or below, so "0" fails and "0.001" passes.
        ''' </summary>
        Private Sub checkOverZero(ByVal value As String, ByVal prt As GlbParts.Part, ByVal attribute As String)
            If GlbUtility.Util.IsNumber(value) Then
                If GlbUtility.Util.ConvertStringToSingle(value) <= 0 Then
                    errorForPartAttribute(prt, attribute, "must be greater than 0")
                End If
            End If
        End Sub

        ''' <summary>
        ''' Same as checkOverZero, but zero is allowed; only values below 0 add an error.
        ''' </summary>
        Private Sub checkNonNegative(ByVal value As String, ByVal prt As GlbParts.Part, ByVal attribute As String)
            If GlbUtility.Util.IsNumber(value) Then
                If GlbUtility.Util.ConvertStringToSingle(value) < 0 Then
                    errorForPartAttribute(prt, attribute, "must be non-negative")
                End If
            End If
        End Sub

        ''' <summary>
        ''' A value outside the range adds a warning, not an error, and both limits are inclusive.
        ''' Example: with min 0, max 100 and value "150", the message reads "Out of Range - name
        ''' value &lt; 150 &gt; is above maximum &lt; 100 &gt; unit".
        ''' </summary>
        Private Sub checkVal(ByVal prt As GlbParts.Part, ByVal expName As String, ByVal value As String,
                             ByVal min As Single, ByVal max As Single, ByVal untStr As String)
            If GlbUtility.Util.IsNumber(value) Then
                Dim num As Single = GlbUtility.Util.ConvertStringToSingle(value)
                If num < min Then
                    lstWarns.Add(New PartMsg("Out of Range - " & expName & " value < " & value &
                                                " > is below minimum < " & min & " > " & untStr, prt))
                ElseIf num > max Then
                    lstWarns.Add(New PartMsg("Out of Range - " & expName & " value < " & value &
                                                " > is above maximum < " & max & " > " & untStr, prt))
                End If
            End If
        End Sub

        ''' <summary>
        ''' Message layout: "&lt;attribute&gt; of &lt;part name&gt; - Key = &lt;GlobalKey&gt;
        ''' &lt;extra&gt;", added to lstErrors.
        ''' </summary>
        Private Sub errorForPartAttribute(ByVal prt As GlbParts.Part, ByVal attribute As String, ByVal extraString As String)
            lstErrors.Add(New PartMsg(attribute & " of " & GlbUtility.Util.getPartName(prt) & " - " & "Key = " & prt.GlobalKey & " " & extraString, prt))
        End Sub

        ''' <summary>
        ''' Example: GlobalKey 12 and name "Length" give "U12$Length"; GetSPropInpName gives
        ''' "S12$Length".
        ''' </summary>
        Private Function GetUPropInpName(ByVal prt As GlbParts.Part, ByVal name As String) As String
            Return "U" & prt.GlobalKey & "$" & name
        End Function

        Private Function GetSPropInpName(ByVal prt As GlbParts.Part, ByVal name As String) As String
            Return "S" & prt.GlobalKey & "$" & name
        End Function

        ''' <summary>
        ''' Calls the part type's PreGetEvaluatedValue first, then copies the direct parent's user
        ''' properties into the shared m_Primitives table. Grandparents are not read.
        ''' </summary>
        Public Sub PreGetEvaluatedValueInp(ByVal prt As GlbParts.Part)
            Call prt.DP_Type.PreGetEvaluatedValue(True, prt)
            If prt.parentPart IsNot Nothing Then
                Dim parPrt As GlbParts.Part = prt.parentPart
                If parPrt IsNot Nothing Then
                    For Each prp As GlbParts.UserProp In parPrt.userProps
                        Dim dicPrim As Hashtable = GlbUtility.Util.Inst.m_Primitives
                        ' Names that are already present are skipped, so an existing entry keeps
                        ' its value and Add never throws on a duplicate.
                        If Not dicPrim.ContainsKey(prp.name) Then
                            dicPrim.Add(prp.name, prp.value)
                        End If
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' input is string reference to allow inplace text replacement /// optionally pass in partGlbKey if tables should be scoped to particular part
        ''' </summary>
        Public Shared Sub ReplaceTableNameWithNameWPartKey(ByRef exp As String, ByVal glbPartKey As String, ByVal enmTblList As GlbVariation.Table.TableListType)
            ' Builds newExp from the text in front of each table reference plus the rewritten
            ' reference, then trims exp past the closing bracket, until no TBLPRE is left. The
            ' text that remains is appended at the end. exp is ByRef, so the caller's string is
            ' replaced.
            Dim newExp As String = ""
            Dim lft As Integer, rgt As Integer
            While exp.Contains(TBLPRE)
                ' The offset 2 is taken as the length of TBLPRE, and the table name runs from
                ' there up to the next "[".
                Dim firstChr As Integer = exp.IndexOf(TBLPRE) + 2
                lft = exp.IndexOf("["c, firstChr)
                ' If the "[" or "]" is missing, the index is -1 and the Substring or IndexOf call
                ' throws, so every prefix must be followed by a name[row] part.
                rgt = exp.IndexOf("]"c, lft)

                newExp += exp.Substring(0, firstChr - 2) '' add front part of string as is
                Dim tblName As String = exp.Substring(firstChr, lft - firstChr)
                Dim rowKey As String = exp.Substring(lft + 1, rgt - lft - 1)

                Dim tblLstType As GlbVariation.Table.TableListType = enmTblList
                If IsNumeric(tblName(0)) Then
                End If

                ' Example with key "7" for name T, row 3: CmpModel gives TBLPRE & "7" & TBLMOD &
                ' "T[3]", CmpPartTypeDef gives TBLPRE & "7P#T[3]", and GlobalModel leaves TBLPRE &
                ' "T[3]" as it was.
                Select Case tblLstType
                    Case GlbVariation.Table.TableListType.CmpModel
                        newExp += TBLPRE & glbPartKey & TBLMOD & tblName & "[" & rowKey & "]"
                    Case GlbVariation.Table.TableListType.CmpPartTypeDef
                        newExp += TBLPRE & glbPartKey & TBLPRT & tblName & "[" & rowKey & "]"
                    Case GlbVariation.Table.TableListType.GlobalModel
                        newExp += TBLPRE & tblName & "[" & rowKey & "]"
                End Select

                exp = exp.Substring(rgt + 1)
            End While
            exp = newExp & exp
        End Sub

        Private Function FindMatchingBracket(ByVal exp As String, ByVal firstBracketID As Integer, ByVal left As Char,
                                             ByVal right As Char) As Integer
            ' Scanning starts just after the opening bracket with a depth of 1. Example:
            ' "f(a(b)c)" from index 1 returns 7. If no match is found, the function returns 0. An
            ' opening bracket at the last index makes exp(curChr) throw.
            Dim curChr As Integer = firstBracketID + 1
            Dim bracketCount As Integer = 1

            Do
                Select Case exp(curChr)
                    Case left
                        bracketCount += 1
                    Case right
                        bracketCount -= 1
                        If bracketCount = 0 Then
                            Return curChr
                        End If
                End Select
                curChr += 1
            Loop While curChr < exp.Length
        End Function

        ''' <summary>
        ''' Rewrites each table property value in place. Only CmpModel tables go through the
        ''' solver-variable key replacement with their parent's key; the other list types keep their
        ''' text.
        ''' </summary>
        Private Sub UpdateTableDefsForSlvVarReferences()
            For Each ntd As inpTableDef In lstTableDefs
                For Each tp As GlbVariation.TableProp In ntd.tblProps
                    Dim val As String = tp.value

                    Select Case ntd.tblListType
                        Case GlbVariation.Table.TableListType.GlobalModel
                        Case GlbVariation.Table.TableListType.CmpModel
                            GlbUtility.Util.ReplaceSlvVarKeywGlbKey(val, ntd.parentGlbKey, "")
                        Case GlbVariation.Table.TableListType.CmpPartTypeDef
                        Case Else
                            '' can't happen
                    End Select

                    ' Runs after the key replacement for any list type: every IME in the value is
                    ' replaced with the part key stored for it, and the result is written back to
                    ' tp.value.
                    If ntd.isNeedingMEreplacing Then val = val.Replace(IME, ntd.partGlbKeyForMEreplacing)

                    tp.value = val
                Next
            Next
        End Sub
    End Class

End Module

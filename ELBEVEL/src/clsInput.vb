' Turns model parts into solver-input records, evaluates solver-property expressions into SI
' values, and collects the connection points that meet at a midpoint. AddPartToInput sorts each
' part by type into regular flowbars, thermo-cycle flowbars, heat exchangers or flow ports, and
' registers some of them through addMdlPartToDictionary. Each record gets its ID by incrementing a
' class counter (IDfb, IDfbTC, IDhx, IDep or IDsens) before use, so IDs start one above the
' counter's starting value. The getCptsAssoc* functions call each other recursively and share one
' lstMarkedCnxs list, so each point or node is visited at most once. That shared list is how a
' walk crosses a complex part through the inner flow port subpart whose Key equals the outer
' point's port.solverID.
Option Strict Off
Imports System.ComponentModel

Partial Public Module GlbRun
Partial Public Class clsInput

    ''' <summary>
    ''' Builds an endpoint record from the part's first connection point plus every point reached
    ''' from it, either through its direct partner or through its connection node, then stores and
    ''' registers the record.
    ''' </summary>
    Public Sub AddRealMidPointToInput(ByVal prt As GlbParts.Part)

        Dim epMid As New inpEP

        IDep += 1
        ' The ID comes from the list size, not from IDep: with three endpoints already stored,
        ' this one gets EP_ID 4.
        epMid.EP_ID = lstEPs.Count + 1 'reset EP numbering from 1

        ' Assumes the part has at least one flow connection point; only index 0 is used as the
        ' midpoint.
        Dim cptMid As GlbConnections.FlowCnxPt = prt.lstFlowCnxPts(0)
        epMid.lstCpts.Add(cptMid)


        ' A direct point-to-point link adds the partner, and the walk goes further only when that
        ' partner belongs to a complex part.
        If Not cptMid.isToCnxFlowNode Then  'toCnxFlowPoint
            If cptMid.cnxFlowPt IsNot Nothing Then
                epMid.lstCpts.Add(cptMid.cnxFlowPt)

                'complex part special                 'power gen cycle special
                If cptMid.cnxFlowPt.part.pType = GlbParts.PartTypeEnum.Complex Then
                    ' Both ends are marked first, so the walk through the complex part does not
                    ' add them again.
                    Dim lstMarkedCnxs = New List(Of GlbConnections.Cnx) 'in the case port cpt is also endpoint use this
                    lstMarkedCnxs.Add(cptMid.cnxFlowPt)
                    lstMarkedCnxs.Add(cptMid)
                    Dim lstCpts As List(Of GlbConnections.FlowCnxPt) = getCptsAssocToCptOfComplex(cptMid.cnxFlowPt, lstMarkedCnxs)
                    For Each cptCmp In lstCpts
                        epMid.lstCpts.Add(cptCmp)
                    Next
                End If

            End If
        Else
            If cptMid.cnxFlowNode IsNot Nothing Then
                ' Marking the midpoint before walking the node means that, if the node lists it,
                ' it is skipped and not added twice.
                Dim lstMarkedCnxs = New List(Of GlbConnections.Cnx) 'in the case port cpt is also endpoint use this
                lstMarkedCnxs.Add(cptMid)

                Dim lstCpts As List(Of GlbConnections.FlowCnxPt) = getCptsAssocToCnxNode(cptMid.cnxFlowNode, lstMarkedCnxs)
                For Each cpt In lstCpts
                    epMid.lstCpts.Add(cpt)
                Next
            End If
        End If

        epMid.prt = prt
        lstEPs.Add(epMid)
        addMdlPartToDictionary(epMid)
    End Sub


    ''' <summary>
    ''' Returns the evaluated string unchanged unless the property has a unit type and a chosen
    ''' unit, in which case Get_SI_Value converts it to SI; prt is not read here.
    ''' </summary>
    Public Function getConvertedSpropVal(ByVal sprop As GlbParts.SolverProp, ByVal prt As GlbParts.Part, ByVal strEval As String) As String
        Dim val As String = strEval

        Dim unitType As String = sprop.getUnitType
        If unitType <> "" AndAlso sprop.unitUsed IsNot Nothing Then

            Dim unit As GlbUnit.Unit = sprop.unitUsed          'change to used units

            val = GlbUtility.Util.Get_SI_Value(val, unit)

        End If

        Return val
    End Function


    ''' <summary>
    ''' Looks up a solver property on the part's DP type, evaluates its expression for that part,
    ''' and converts the result to SI units.
    ''' </summary>
    Public Function getInputValue(ByVal prt As GlbParts.Part, ByVal strSolverPropName As String, ByVal blnPreGetEval As Boolean, Optional ByVal defaultValue As String = "0") As String

        ' If the part's type does not define the property, no evaluation happens and the caller's
        ' default comes back unchanged.
        If Not (GlbUtility.Util.ObjectExistsInList(strSolverPropName, prt.DP_Type.solverProps)) Then
            Return defaultValue
        End If

        Dim sprop As GlbParts.SolverProp = GlbUtility.Util.getSPropFromList(strSolverPropName, prt.DP_Type.solverProps)
        Dim strSolverProp As String = sprop.expression
        Dim strEval As String = getInpEvaluatedValue(strSolverProp, prt, blnPreGetEval, sprop)

        ' Conversion runs after evaluation, so the expression is evaluated in the user's units and
        ' only the result is scaled.
        strEval = getConvertedSpropVal(sprop, prt, strEval)

        Return strEval
    End Function

    ''' <summary>
    ''' Optionally prepares the part for evaluation, then evaluates the property's expression
    ''' against it.
    ''' </summary>
    Public Function getInpEvaluatedValue(strSolverProp As String, prt As GlbParts.Part, blnPreGetEval As Boolean, sprop As GlbParts.SolverProp) As String
        If blnPreGetEval Then
            PreGetEvaluatedValueInp(prt)
        End If

        ' The property is handed over through the shared utility instance, so it must be set just
        ' before EvaluateExpression reads it; a later call overwrites it.
        GlbUtility.Util.Inst.m_Sprop = sprop
        Return GlbUtility.Util.EvaluateExpression(strSolverProp, prt, True, New List(Of String))
    End Function

    ''' <summary>
    ''' Gives a numeric property value as is; otherwise gives the dynamic-expression name stored for
    ''' the part's property key, or "0" when none is stored.
    ''' </summary>
    Public Function getFunctionNameOrConstant(ByVal prt As GlbParts.Part, ByVal strSolverPropName As String, ByVal blnPreGetEval As Boolean) As String
        Dim strEval As String = getInputValue(prt, strSolverPropName, blnPreGetEval, "0")
        ' A property that does not exist returns the default "0", and this line returns it if
        ' IsNumber accepts it.
        If GlbUtility.Util.IsNumber(strEval) = True Then Return strEval

        Dim strNamePort As String = GetSPropInpName(prt, strSolverPropName) 'strName for property key from name of solver property
        Dim strFunctionName As String = ""
        ' The key from GetSPropInpName must match a key in dicPrtDynaExpressions; an unmatched key
        ' falls back to "0" rather than an unknown name.
        If dicPrtDynaExpressions.ContainsKey(strNamePort) Then
            strFunctionName = dicPrtDynaExpressions(strNamePort)
        Else
            Return "0" 'ensure name selected will reconcile to hash key value
        End If

        Return strFunctionName
    End Function

    ''' <summary>
    ''' Creates the input record that matches the part's type and adds it to the list for that type;
    ''' EndPoint, Complex and unlisted types produce no record here.
    ''' </summary>
    Public Sub AddPartToInput(ByVal prt As GlbParts.Part, Optional ByVal lstCmpEPs As List(Of inpEP) = Nothing, Optional ByVal complexCpt As GlbConnections.FlowCnxPt = Nothing)
        Select Case prt.pType
            Case GlbParts.PartTypeEnum.FlowBar
                ' Plain flowbars share the IDfb counter with heat-exchanger paths outside the
                ' thermo loop, so both kinds use one number sequence.
                IDfb += 1
                Dim fb As New inpFlowBar
                fb.Part_ID = Me.IDfb
                fb.prt = prt
                fb.FB_ID = Me.IDfb
                lstFlowBars.Add(fb)
                addMdlPartToDictionary(fb)

            Case GlbParts.PartTypeEnum.Compressor,
            GlbParts.PartTypeEnum.Condenser,
            GlbParts.PartTypeEnum.Evaporator,
            GlbParts.PartTypeEnum.Valve,
            GlbParts.PartTypeEnum.Turbine,
            GlbParts.PartTypeEnum.Pump,
            GlbParts.PartTypeEnum.Pipe,
            GlbParts.PartTypeEnum.Boiler,
            GlbParts.PartTypeEnum.MixingChamber, GlbParts.PartTypeEnum.Divider
                ' Thermo-cycle parts draw from IDfbTC, and Part_ID and FB_ID get the same value.
                IDfbTC += 1
                Dim fb As New inpFlowbarTC
                fb.Part_ID = Me.IDfbTC
                fb.prt = prt
                fb.FB_ID = Me.IDfbTC

                ' Each listed type gets its own fixed type code. Heat exchangers use 10 and their
                ' in-loop paths 11, so a new type needs a code that none of these use.
                Select Case prt.pType
                    Case GlbParts.PartTypeEnum.Turbine
                        fb.prtTypeID = 1
                    Case GlbParts.PartTypeEnum.Compressor
                        fb.prtTypeID = 2
                    Case GlbParts.PartTypeEnum.Pump
                        fb.prtTypeID = 3
                    Case GlbParts.PartTypeEnum.Pipe
                        fb.prtTypeID = 4
                    Case GlbParts.PartTypeEnum.Condenser
                        fb.prtTypeID = 5
                    Case GlbParts.PartTypeEnum.Evaporator
                        fb.prtTypeID = 6
                    Case GlbParts.PartTypeEnum.Boiler
                        fb.prtTypeID = 7
                    Case GlbParts.PartTypeEnum.Valve
                        fb.prtTypeID = 8
                    Case GlbParts.PartTypeEnum.MixingChamber
                        fb.prtTypeID = 9
                    Case GlbParts.PartTypeEnum.Divider
                        fb.prtTypeID = 13
                    Case Else
                        fb.prtTypeID = 4
                End Select

                lstTCFlowbars.Add(fb)
                addMdlPartToDictionary(fb)

            ' A heat exchanger gets its own record and, for each of its two flow paths, one extra
            ' flowbar: a thermo-cycle one if that path is in the thermo loop, otherwise a regular
            ' one.
            Case GlbParts.PartTypeEnum.HeatExchanger
                Dim blnFlowPath1InThermoLoop As Boolean = True
                Dim blnFlowPath2InThermoLoop As Boolean = True
                ' Points 0 and 2 stand for the two flow paths, so the part needs at least three
                ' connection points.
                Dim cpt1 = prt.lstFlowCnxPts(0)
                blnFlowPath1InThermoLoop = cpt1.IsInThermoLoop
                Dim cpt2 = prt.lstFlowCnxPts(2)
                blnFlowPath2InThermoLoop = cpt2.IsInThermoLoop
                Dim fb As New inpHeatExchanger(blnFlowPath1InThermoLoop, blnFlowPath2InThermoLoop)

                ' The exchanger takes one number from each of two counters. Starting from IDhx 0,
                ' IDfbTC 5 and IDfb 2, with path 1 in the loop and path 2 outside it, the result
                ' is HX_ID 1 and FB_ID 6, path 1 FB_ID 7, and path 2 FB_ID 3.
                IDhx += 1
                IDfbTC += 1
                fb.Part_ID = Me.IDhx
                fb.prt = prt
                fb.HX_ID = IDhx
                fb.FB_ID = IDfbTC
                fb.prtTypeID = 10
                lstHeatExchangers.Add(fb)
                addMdlPartToDictionary(fb)

                ' In-loop paths go to lstTCFlowbars with code 11; only the exchanger record itself
                ' is passed to addMdlPartToDictionary.
                If blnFlowPath1InThermoLoop Then
                    IDfbTC += 1
                    fb.flowPath1.inpTCFB.FB_ID = IDfbTC
                    fb.flowPath1.inpTCFB.Part_ID = IDfbTC
                    fb.flowPath1.inpTCFB.prtTypeID = 11
                    lstTCFlowbars.Add(fb.flowPath1.inpTCFB)
                Else
                    ' Out-of-loop paths become regular flowbars with default values, overwritten
                    ' by whatever properties the path carries.
                    IDfb += 1
                    With fb.flowPath1
                        .inpRegFB.FB_ID = IDfb
                        .inpRegFB.Part_ID = IDfb
                        .inpRegFB.SetToDefaultProperties()
                        ' A given pressure drop takes precedence: the geometry and friction
                        ' properties are then not copied.
                        If .dicProps.ContainsKey(inpFlowbarTC.PropEnum.PressureDrop) Then
                            .inpRegFB.Pressure_Change = .dicProps(inpFlowbarTC.PropEnum.PressureDrop)
                        Else
                            For Each iprop In .dicProps
                                Select Case iprop.Key
                                    Case inpFlowbarTC.PropEnum.Length
                                        .inpRegFB.Length = iprop.Value
                                    Case inpFlowbarTC.PropEnum.Friction
                                        ' A friction value is stored as a negative roughness, so
                                        ' "0.02" becomes "-0.02", and wall-friction calculation is
                                        ' switched on.
                                        .inpRegFB.Roughness = "-" & iprop.Value
                                        .inpRegFB.Calc_Wall_Friction = "1"
                                    ' If both Friction and SurfaceRoughness are present, the entry
                                    ' the dictionary enumerates last sets Roughness.
                                    Case inpFlowbarTC.PropEnum.SurfaceRoughness
                                        .inpRegFB.Roughness = iprop.Value
                                        .inpRegFB.Calc_Wall_Friction = "1"
                                    Case inpFlowbarTC.PropEnum.MinorLoss
                                        .inpRegFB.Loss_Coefficient_K = iprop.Value
                                    Case inpFlowbarTC.PropEnum.Perimeter
                                        .inpRegFB.Perimeter = iprop.Value
                                    Case inpFlowbarTC.PropEnum.Area
                                        .inpRegFB.Cross_Section_Area = iprop.Value
                                End Select
                            Next
                        End If

                        lstFlowBars.Add(fb.flowPath1.inpRegFB)
                    End With


                End If

                ' Same handling as flow path 1, applied to the second path and its own counters.
                If blnFlowPath2InThermoLoop Then
                    IDfbTC += 1
                    fb.flowPath2.inpTCFB.FB_ID = IDfbTC
                    fb.flowPath2.inpTCFB.Part_ID = IDfbTC
                    fb.flowPath2.inpTCFB.prtTypeID = 11
                    lstTCFlowbars.Add(fb.flowPath2.inpTCFB)
                Else
                    IDfb += 1
                    With fb.flowPath2
                        .inpRegFB.FB_ID = IDfb
                        .inpRegFB.Part_ID = IDfb
                        .inpRegFB.SetToDefaultProperties()
                        If .dicProps.ContainsKey(inpFlowbarTC.PropEnum.PressureDrop) Then
                            .inpRegFB.Pressure_Change = .dicProps(inpFlowbarTC.PropEnum.PressureDrop)
                        Else
                            For Each iprop In .dicProps
                                Select Case iprop.Key
                                    Case inpFlowbarTC.PropEnum.Length
                                        .inpRegFB.Length = iprop.Value
                                    Case inpFlowbarTC.PropEnum.Friction
                                        .inpRegFB.Roughness = "-" & iprop.Value
                                        .inpRegFB.Calc_Wall_Friction = "1"
                                    Case inpFlowbarTC.PropEnum.SurfaceRoughness
                                        .inpRegFB.Roughness = iprop.Value
                                        .inpRegFB.Calc_Wall_Friction = "1"
                                    Case inpFlowbarTC.PropEnum.MinorLoss
                                        .inpRegFB.Loss_Coefficient_K = iprop.Value
                                    Case inpFlowbarTC.PropEnum.Perimeter
                                        .inpRegFB.Perimeter = iprop.Value
                                    Case inpFlowbarTC.PropEnum.Area
                                        .inpRegFB.Cross_Section_Area = iprop.Value
                                End Select
                            Next
                        End If
                        lstFlowBars.Add(fb.flowPath2.inpRegFB)
                    End With

                End If

            ' Endpoints and complex parts get no record here; endpoints are built elsewhere, for
            ' example by AddRealMidPointToInput.
            Case GlbParts.PartTypeEnum.EndPoint

            Case GlbParts.PartTypeEnum.Complex

            Case GlbParts.PartTypeEnum.FlowPort
                ' A flow port becomes an input record only when the complex part's connection
                ' point is passed, and that point is stored with it.
                If complexCpt IsNot Nothing Then

                    Dim inpFP As New inpFlowPort
                    inpFP.prt = prt
                    inpFP.complexCpt = complexCpt
                    lstFlowPorts.Add(inpFP)
                    addMdlPartToDictionary(inpFP)

                End If

                If lstCmpEPs IsNot Nothing Then
                    Dim key As Integer = prt.Key
                    Dim cptFP As GlbConnections.FlowCnxPt = prt.lstFlowCnxPts(0)

                    For Each Inp In lstCmpEPs
                        If cptFP.port.solverID = key Then
                            'check for side ep connecting thereby for input handled completely differently   
                        End If
                    Next
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Adds one sensor record per model sensor, using the input ID of the part each sensor watches,
    ''' and empties each sensor's earlier results.
    ''' </summary>
    Public Sub AddSensorsToInp()
        For Each sens In GlbMain.CMod.sensors
            Try
                ' A failure anywhere in this block, not just the key lookup, is reported below as
                ' a missing key and stops the loop, leaving earlier sensors already added.
                Dim key As Integer = getInpIDFromGlobalKey(sens.objectGlbPartKey)
                Dim inpSens As New inpSensor(sens, key)
                ' The counter advances only after lookup and construction succeed, so a failed
                ' sensor uses up no ID.
                IDsens += 1
                inpSens.ID = IDsens
                lstSensors.Add(inpSens)

                ' A fresh list replaces the old results instead of clearing it in place.
                Dim lstNew As New List(Of Single)    'clear out old sensor results
                sens.sensResult = lstNew
            Catch ex As Exception
                Throw New Exception(sens.objectGlbPartKey & " - key does not exist for the sensor point")
            End Try
        Next
    End Sub

    'Cnx and CntPt's connecting to complex part must address these as complexPort before mdl conversion

    Public Function getCptsAssocToCnxNode(ByVal cnode As GlbConnections.FlowCnxNode,
                                       ByRef lstMarkedCnxs As List(Of GlbConnections.Cnx)) As List(Of GlbConnections.FlowCnxPt)
        ' Collects every point at the node and at nodes linked to it, crossing into complex parts
        ' and out of flow ports. The starting node is not marked here; callers mark it.
        Dim lstAssocCpts As List(Of GlbConnections.FlowCnxPt) = New List(Of GlbConnections.FlowCnxPt)

        For Each cpt In cnode.flowCnxPts
            ' Points already marked, such as the caller's starting point, are skipped, which also
            ' stops cycles through shared nodes.
            If lstMarkedCnxs.Contains(cpt) = False Then
                lstMarkedCnxs.Add(cpt)

                lstAssocCpts.Add(cpt)

                ' A complex part's outer point leads inside to the flow port that matches its
                ' port.solverID.
                If cpt.part.pType = GlbParts.PartTypeEnum.Complex Then
                    Dim lstCpts As List(Of GlbConnections.FlowCnxPt) = getCptsAssocToCptOfComplex(cpt, lstMarkedCnxs)
                    For Each cptCmp In lstCpts
                        lstAssocCpts.Add(cptCmp)
                    Next

                ElseIf cpt.part.pType = GlbParts.PartTypeEnum.FlowPort Then
                    'use case of both complex system and real part midpoint connect to fnode FP
                    Dim prt = cpt.part.parentPart
                    ' The reverse crossing: from an inner flow port out to the parent's point
                    ' whose port.solverID equals this port's Key, then on to whatever connects
                    ' there.
                    If prt IsNot Nothing Then
                        Dim key = cpt.part.Key

                        For Each cptPort In prt.lstFlowCnxPts
                            If cptPort.port.solverID = key Then
                                If lstMarkedCnxs.Contains(cptPort) = False Then
                                    lstMarkedCnxs.Add(cptPort)

                                    'get cpts off fnode's pts
                                    'must make sure any of these endpt cpts get added as endpts
                                    Dim lstCpts = getCptsAssocToCnxPt(cptPort, lstMarkedCnxs)
                                    For Each cptCmp In lstCpts
                                        lstAssocCpts.Add(cptCmp)
                                    Next

                                End If

                            End If
                        Next

                    End If


                End If

            End If
        Next

        ' Linked nodes are walked recursively with the same marked list, so a loop of nodes ends
        ' once every node has been marked.
        For Each cnodeI In cnode.flowCnxNodes
            If lstMarkedCnxs.Contains(cnodeI) = False Then
                lstMarkedCnxs.Add(cnodeI)

                Dim lstCpts As List(Of GlbConnections.FlowCnxPt) = getCptsAssocToCnxNode(cnodeI, lstMarkedCnxs)
                For Each cptCmp In lstCpts
                    lstAssocCpts.Add(cptCmp)
                Next

            End If
        Next

        Return lstAssocCpts

    End Function

    'walk a cnx recursively replaces cpt of complex with midpoint of complex's part
    Public Function getCptsAssocToCnxPt(ByVal cpt As GlbConnections.FlowCnxPt,
                                       ByRef lstMarkedCnxs As List(Of GlbConnections.Cnx)) As List(Of GlbConnections.FlowCnxPt)
        ' Returns what the point leads to, not the point itself: the inside of a complex part, all
        ' points at its node, or its direct partner. It returns an empty list when nothing is
        ' connected.
        Dim lstAssocCpts As List(Of GlbConnections.FlowCnxPt) = Nothing


        ' A point on a complex part is resolved through the matching inner flow port instead of
        ' being returned.
        If cpt.part.pType = GlbParts.PartTypeEnum.Complex Then

            lstMarkedCnxs.Add(cpt)
            Return getCptsAssocToCptOfComplex(cpt, lstMarkedCnxs)

        ElseIf cpt.isToCnxFlowNode Then
            ' The node is marked before the walk, since getCptsAssocToCnxNode does not mark the
            ' node it starts from.
            If cpt.cnxFlowNode IsNot Nothing Then
                lstMarkedCnxs.Add(cpt.cnxFlowNode)
                Return getCptsAssocToCnxNode(cpt.cnxFlowNode, lstMarkedCnxs)
            End If
        Else
            If cpt.cnxFlowPt IsNot Nothing Then
                'force to real midpt if connected to a part of complex
                If cpt.cnxFlowPt.part.pType = GlbParts.PartTypeEnum.Complex Then
                    ' The complex partner is added after the points found inside it, so it still
                    ' appears in the result.
                    lstMarkedCnxs.Add(cpt.cnxFlowPt)
                    lstAssocCpts = getCptsAssocToCptOfComplex(cpt.cnxFlowPt, lstMarkedCnxs)
                    lstAssocCpts.Add(cpt.cnxFlowPt)
                Else
                    ' A partner on an ordinary part ends the walk here.
                    lstAssocCpts = New List(Of GlbConnections.FlowCnxPt)
                    lstAssocCpts.Add(cpt.cnxFlowPt)

                End If
            End If
        End If

        ' Every path that finds nothing ends here, so callers always get a list to enumerate.
        If lstAssocCpts Is Nothing Then lstAssocCpts = New List(Of GlbConnections.FlowCnxPt)
        Return lstAssocCpts
    End Function
    ''' <summary>
    ''' For a point on a complex part, gathers the points connected to its matching inner flow port
    ''' and then those connected outside. Example: outer point P with solverID 7, subpart flow port
    ''' F with Key 7 whose point F0 links directly to pipe point Q, and P linked directly to pump
    ''' point R gives [Q, F0, R].
    ''' </summary>
    Public Function getCptsAssocToCptOfComplex(ByVal cpt As GlbConnections.FlowCnxPt,
                                       ByRef lstMarkedCnxs As List(Of GlbConnections.Cnx)) As List(Of GlbConnections.FlowCnxPt)
        Dim lstAssocCpts As List(Of GlbConnections.FlowCnxPt) = Nothing

        Dim prtMidPt As GlbParts.Part = Nothing

        ' Only the first flow-port subpart whose Key matches is used; if none matches, only the
        ' outer side is walked.
        For Each prt In cpt.part.subParts
            If prt.pType = GlbParts.PartTypeEnum.FlowPort AndAlso prt.Key = cpt.port.solverID Then
                prtMidPt = prt
                Exit For
            End If
        Next

        If prtMidPt IsNot Nothing Then
            ' The inner flow port's first connection point is where the inside of the complex part
            ' attaches.
            Dim cpt1 As GlbConnections.FlowCnxPt = prtMidPt.lstFlowCnxPts(0)
            If cpt1.isToCnxFlowNode Then
                If cpt1.cnxFlowNode IsNot Nothing Then

                    ' Both the inner point and its node are marked before the walk, so neither is
                    ' collected twice.
                    lstMarkedCnxs.Add(cpt1)
                    lstMarkedCnxs.Add(cpt1.cnxFlowNode)
                    lstAssocCpts = getCptsAssocToCnxNode(cpt1.cnxFlowNode, lstMarkedCnxs)
                    lstAssocCpts.Add(cpt1)
                End If
            Else
                If cpt1.cnxFlowPt IsNot Nothing Then
                    ' The partner is listed before the inner point; nested complex parts add their
                    ' points after both.
                    lstAssocCpts = New List(Of GlbConnections.FlowCnxPt)
                    lstAssocCpts.Add(cpt1.cnxFlowPt)
                    lstAssocCpts.Add(cpt1)

                    If cpt1.cnxFlowPt.part.pType = GlbParts.PartTypeEnum.Complex Then
                        lstMarkedCnxs.Add(cpt1.cnxFlowPt)
                        Dim lstCpts As List(Of GlbConnections.FlowCnxPt) = getCptsAssocToCptOfComplex(cpt1.cnxFlowPt, lstMarkedCnxs)
                        For Each cptCmp In lstCpts
                            lstAssocCpts.Add(cptCmp)
                        Next
                    End If

                End If
            End If
        End If

        If lstAssocCpts Is Nothing Then lstAssocCpts = New List(Of GlbConnections.FlowCnxPt)

        ' The outer side is walked only if not yet marked, so entering from a node or partner that
        ' a caller already marked does not loop back.
        If cpt.isToCnxFlowNode Then
            If cpt.cnxFlowNode IsNot Nothing Then
                If lstMarkedCnxs.Contains(cpt.cnxFlowNode) = False Then
                    lstMarkedCnxs.Add(cpt.cnxFlowNode)
                    Dim lstCpts As List(Of GlbConnections.FlowCnxPt) = getCptsAssocToCnxNode(cpt.cnxFlowNode, lstMarkedCnxs)
                    For Each cptCmp In lstCpts
                        lstAssocCpts.Add(cptCmp)
                    Next
                End If
            End If
        Else
            If cpt.cnxFlowPt IsNot Nothing Then
                If lstMarkedCnxs.Contains(cpt.cnxFlowPt) = False Then
                    lstMarkedCnxs.Add(cpt.cnxFlowPt)

                    lstAssocCpts.Add(cpt.cnxFlowPt)
                    ' The outer partner is recognised as complex through its prtType object here,
                    ' while the other checks compare the pType enum value.
                    If TypeOf cpt.cnxFlowPt.part.prtType Is PartTypes.ComplexPart Then
                        Dim lstCpts As List(Of GlbConnections.FlowCnxPt) = getCptsAssocToCptOfComplex(cpt.cnxFlowPt, lstMarkedCnxs)
                        For Each cptCmp In lstCpts
                            lstAssocCpts.Add(cptCmp)
                        Next
                    End If
                End If
            End If
        End If

        Return lstAssocCpts
    End Function


End Class

End Module

' Holds the input-side records that a model is turned into before a run. These cover endpoints,
' regular and thermodynamic flow bars, heat exchangers, capacitances, resistances, sensors,
' external links, network groupings, and table definitions with their instances. Parts and
' endpoints are linked both ways: each setter stores the endpoint in the part and adds the part to
' that endpoint's lstInpParts. createMidPt builds one endpoint for a whole flow connection network
' and seeds it from per-connection boundary dictionaries. Table definitions resolve part keys into
' names and evaluate their property expressions when constructed, and table instances combine a
' definition name with an independent-variable string.
Imports TESutil.MathUtil
Imports TESutil.GeomUtil
Imports TESutil.TrigUtil
Partial Public Module GlbRun
    Partial Public Class clsInput
        Partial Public Class inpEP_Base
            Inherits inpPart
            ''' <summary>
            ''' Builds the single endpoint that stands for a whole flow connection network. The type
            ''' comes from netw.lstFBs: an inpInletOutletTC when the list is non-empty and holds no
            ''' FlowBar part, otherwise an inpEP, including when the list is empty. Each of the
            ''' seven dictionaries maps a connection to a value string. Only the network's own
            ''' connections are looked up, and a connection missing from a dictionary contributes
            ''' nothing.
            ''' </summary>
            Public Shared Function createMidPt(ByVal netw As inpFlowCnxNetwork,
                        ByVal pressureCnxDict As Dictionary(Of Cnx, String),
                        ByVal temperatureCnxDict As Dictionary(Of Cnx, String),
                        ByVal intenergyCnxDict As Dictionary(Of Cnx, String),
                        ByVal enthalpyCnxDict As Dictionary(Of Cnx, String),
                        ByVal entropyCnxDict As Dictionary(Of Cnx, String),
                        ByVal qualityCnxDict As Dictionary(Of Cnx, String),
                        ByVal massflowrateCnxDict As Dictionary(Of Cnx, String)) As inpEP_Base
                ' Starts False so that an empty lstFBs falls through to the inpEP branch.
                Dim hasNoFlowBar As Boolean = False
                If netw.lstFBs.Count > 0 Then
                    ' The first element sets the flag, and the loop below clears it again if any
                    ' element, the first included, is a FlowBar. The net result is True only when
                    ' no element is a FlowBar; e.g. a list of a thermodynamic bar then a FlowBar
                    ' gives True, then False, so an inpEP is built.
                    Dim prt1_ As inpPart = netw.lstFBs(0)
                    If prt1_.prt.pType <> PartTypeEnum.FlowBar Then
                        hasNoFlowBar = True
                    End If
                    For Each prt_ As inpPart In netw.lstFBs
                        If prt_.prt.pType = PartTypeEnum.FlowBar Then
                            hasNoFlowBar = False
                        End If
                    Next
                End If

                Dim midpt As inpEP_Base = Nothing
                If hasNoFlowBar Then
                    midpt = New inpInletOutletTC
                    If netw IsNot Nothing Then
                        ' GetAllCnxs lists flow connection points before flow nodes. Because
                        ' AddProp overwrites, when several connections carry the same property,
                        ' the one latest in that order wins.
                        Dim lstCnxs As List(Of Cnx) = netw.GetAllCnxs
                        With CType(midpt, inpInletOutletTC)
                            For Each cnx In lstCnxs
                                ' Each property is checked on its own, so one connection can
                                ' supply several properties at once; the dictionary strings are
                                ' stored as given, without evaluation.
                                If pressureCnxDict.ContainsKey(cnx) Then
                                    Dim pressure = pressureCnxDict.Item(cnx)
                                    .AddProp(inpInletOutletTC.PropEnum.Pressure, pressure)
                                End If
                                If temperatureCnxDict.ContainsKey(cnx) Then
                                    Dim temperature = temperatureCnxDict.Item(cnx)
                                    .AddProp(inpInletOutletTC.PropEnum.Temperature, temperature)
                                End If
                                If intenergyCnxDict.ContainsKey(cnx) Then
                                    Dim intern = intenergyCnxDict.Item(cnx)
                                    .AddProp(inpInletOutletTC.PropEnum.InternalEnergy, intern)
                                End If
                                If enthalpyCnxDict.ContainsKey(cnx) Then
                                    Dim enthalpy = enthalpyCnxDict.Item(cnx)
                                    .AddProp(inpInletOutletTC.PropEnum.Enthalpy, enthalpy)
                                End If
                                If entropyCnxDict.ContainsKey(cnx) Then
                                    Dim entropy = entropyCnxDict.Item(cnx)
                                    .AddProp(inpInletOutletTC.PropEnum.Entropy, entropy)
                                End If
                                If qualityCnxDict.ContainsKey(cnx) Then
                                    Dim quality = qualityCnxDict.Item(cnx)
                                    .AddProp(inpInletOutletTC.PropEnum.Quality, quality)
                                End If
                                If massflowrateCnxDict.ContainsKey(cnx) Then
                                    Dim massflowrate = massflowrateCnxDict.Item(cnx)
                                    .AddProp(inpInletOutletTC.PropEnum.MassFlowRate, massflowrate)
                                End If
                            Next
                        End With
                    End If 'ep base
                Else
                    ' Regular branch: the endpoint starts at the model's ambient temperature with
                    ' zero velocity, pressure and resistances, and Fixed_Pressure keeps its
                    ' default 0 unless a pressure boundary is found.
                    midpt = New inpEP
                    With CType(midpt, inpEP)
                        .Temperature = CMod.modelVariables.getAmbientSI
                        .Velocity = "0"
                        .Pressure = "0"
                        .Flow_Resistance = "0"
                        .Thermal_Resistance = "0"
                        If netw IsNot Nothing Then
                            ' Only pressure is taken here; the other six dictionaries are not read
                            ' in this branch. Points are scanned before nodes and each match
                            ' overwrites Pressure, so the last matching node supplies the value,
                            ' or the last matching point if no node matches.
                            For Each flwpt In netw.lstFlowCnxPts
                                If pressureCnxDict.ContainsKey(flwpt) Then
                                    Dim pressure = pressureCnxDict.Item(flwpt)
                                    .Fixed_Pressure = 1
                                    .Pressure = pressure
                                End If
                            Next
                            For Each flwnd In netw.lstFlowNodes
                                If pressureCnxDict.ContainsKey(flwnd) Then
                                    Dim pressure = pressureCnxDict.Item(flwnd)
                                    .Fixed_Pressure = 1
                                    .Pressure = pressure
                                End If
                            Next
                        End If 'ep base
                    End With

                End If
                ' Both branches assign a new object, so the result is never Nothing.
                Return midpt
            End Function
        End Class

        'relation to EP network
        Public Class inpEP
            Inherits inpEP_Base

            ''' <summary>
            ''' Each Fixed_ flag pairs with the string value after it. createMidPt sets
            ''' Fixed_Pressure to 1 when it copies a pressure boundary, while Fixed_Temperature and
            ''' Fixed_Velocity keep their default 0 there.
            ''' </summary>
            Public Fixed_Temperature As Byte
            Public Temperature As String
            Public Fixed_Velocity As Byte
            Public Velocity As String
            Public Fixed_Pressure As Byte
            Public Pressure As String

            Public Flow_Resistance As String
            Public Thermal_Resistance As String
        End Class
        'relation to EP network
        Public Class inpFlowBar
            Inherits inpPart

            ''' <summary>
            ''' A regular flow bar between two endpoints. Its parameters are strings filled by
            ''' SetToDefaultProperties, and its endpoints change only through setEP1/setEP2, so each
            ''' endpoint also lists this bar.
            ''' </summary>
            Public FB_ID As Integer
            Public Part_ID As Integer
            ''' <summary>
            ''' Kept private so that every assignment goes through setEP1/setEP2, which keep the
            ''' endpoint's lstInpParts in step with this field.
            ''' </summary>
            Private _EP1 As inpEP_Base
            Private _EP2 As inpEP_Base
            Public Fluid_ID As Integer
            Public Nodes As Integer
            Public Loss_Coefficient_K As String
            Public Nusselt As String
            Public Heat_In_Fluid As String
            Public Cross_Section_Area As String
            Public Roughness As String
            Public Perimeter As String
            Public Height As String
            Public Length As String
            Public Mass As String
            Public Specific_Heat As String
            Public Thermal_Conductivity_k As String
            Public Temperature_Fluid As String
            Public Fixed_Temperature_Fluid As String
            Public Temperature_Solid As String
            Public Fixed_Temperature_Solid As String
            Public Heat_In_Solid As String
            Public Calc_Wall_Friction As String
            Public Solid_Area As String
            Public Flow_Rate As String
            Public Fixed_Flow_Rate As String
            Public Pressure_Change As String
            Public Fixed_Pressure_Change As String
            Public EFlo_FB_ID As String
            Public EFlo_Couple_Type As String

            Public ReadOnly Property EP1() As inpEP_Base
                Get
                    Return _EP1
                End Get
            End Property
            Public ReadOnly Property EP2() As inpEP_Base
                Get
                    Return _EP2
                End Get
            End Property

            ''' <summary>
            ''' Gives Nodes and all 24 string parameters a starting value. Most are zero, Length,
            ''' Cross_Section_Area and Perimeter get small non-zero values, and both fluid and solid
            ''' temperatures get the ambient temperature. FB_ID, Part_ID, Fluid_ID and the endpoints
            ''' are left untouched, so callers set those afterwards.
            ''' </summary>
            Public Sub SetToDefaultProperties()
                With Me
                    .Nodes = 2
                    .Loss_Coefficient_K = "0"
                    .Nusselt = "0"
                    .Length = ".001"
                    .Cross_Section_Area = ".00000008"
                    .Perimeter = ".001"
                    .Roughness = "0"
                    .Calc_Wall_Friction = "0"
                    .Fixed_Temperature_Fluid = "0"
                    .Heat_In_Fluid = "0"
                    .Heat_In_Solid = "0"
                    .Height = "0"
                    .Mass = "0"
                    .Specific_Heat = "0"
                    .Thermal_Conductivity_k = "0"
                    .Solid_Area = "0"
                    ' getAmbientSI is read at the moment of the call, so the bar keeps whatever
                    ' ambient value the model held then.
                    .Temperature_Fluid = CMod.modelVariables.getAmbientSI
                    .Temperature_Solid = CMod.modelVariables.getAmbientSI
                    .Fixed_Temperature_Solid = "0"
                    .Flow_Rate = "0"
                    .Fixed_Flow_Rate = "0"
                    .Pressure_Change = "0"
                    .Fixed_Pressure_Change = "0"
                    .EFlo_FB_ID = "0"
                    .EFlo_Couple_Type = "0"
                End With
            End Sub
            ''' <summary>
            ''' Defaults are applied before the endpoints are attached. Both endpoints must be
            ''' non-Nothing, since the setters dereference them to add the new bar to their
            ''' lstInpParts.
            ''' </summary>
            Public Shared Function createBernoulliFB(ByVal ep1 As inpEP_Base, ByVal ep2 As inpEP_Base) As inpFlowBar
                Dim fb As New inpFlowBar
                fb.SetToDefaultProperties()
                fb.setEP1(ep1)
                fb.setEP2(ep2)
                Return fb
            End Function
            ''' <summary>
            ''' Two-way link: the endpoint gains this bar in lstInpParts. Nothing removes the bar
            ''' from an earlier endpoint, and calling again with the same endpoint adds a second
            ''' entry.
            ''' </summary>
            Public Sub setEP1(ByVal ep As inpEP_Base)
                Me._EP1 = ep
                ep.lstInpParts.Add(Me)
            End Sub
            ''' <summary>
            ''' Same linking rule as setEP1, for the second end.
            ''' </summary>
            Public Sub setEP2(ByVal ep As inpEP_Base)
                Me._EP2 = ep
                ep.lstInpParts.Add(Me)
            End Sub

        End Class

        'relation to EP network
        Public Class inpFlowbarTC
            Inherits inpPart

            ''' <summary>
            ''' A thermodynamic flow bar. Its model parameters live in dicProps keyed by PropEnum
            ''' rather than in fixed fields, and GetMode reads which keys are present.
            ''' </summary>
            Public FB_ID As Integer
            Public Part_ID As Integer
            Private _Inlet As inpEP_Base
            Private _Outlet As inpEP_Base
            Public Fluid_ID As Integer
            Public EFlo_FB_ID As String
            Public prtTypeID As Integer

            ''' <summary>
            ''' Created in the constructor, so it is never Nothing for an instance built with New.
            ''' </summary>
            Public dicProps As Dictionary(Of inpFlowbarTC.PropEnum, String)

            Sub New()
                dicProps = New Dictionary(Of PropEnum, String)
            End Sub
            ''' <summary>
            ''' Insert-or-replace: a repeated prop overwrites the earlier value instead of throwing,
            ''' as Dictionary.Add would for a duplicate key.
            ''' </summary>
            Public Sub AddProp(ByVal prop As PropEnum, ByVal value As String)
                If dicProps.ContainsKey(prop) Then
                    dicProps.Item(prop) = value
                Else
                    dicProps.Add(prop, value)
                End If
            End Sub

            ''' <summary>
            ''' Members carry explicit values 1 to 26, grouped by the comments into component
            ''' models. The same enum also keys the heat-exchanger and flow-path property bags.
            ''' </summary>
            Public Enum PropEnum
                'Pump
                Efficiency = 1
                HeatRate = 2
                Power = 3
                'Compressor
                PressureRatio = 4
                PressureDrop = 5
                'fanno
                Length = 6
                Friction = 7
                MinorLoss = 8
                'darcy weisback
                FrictionHead = 9
                SurfaceRoughness = 10
                Area = 11
                HydraulicDiameter = 12
                Velocity = 13
                Density = 14 'constant density based on inlet fluid boundary (viscosity not close to molecular)
                Viscosity = 15
                MassFlowRate = 16
                FlowPathType1 = 17
                FlowPathType2 = 18
                HXType1 = 19
                HXType2 = 20
                NumberShells = 21
                NTU = 22
                UACoefficient = 23
                Epsilon = 24
                HeatRateBTWpaths = 25
                Perimeter = 26
            End Enum

            Public ReadOnly Property Inlet() As inpEP_Base
                Get
                    Return _Inlet
                End Get
            End Property
            Public ReadOnly Property Outlet() As inpEP_Base
                Get
                    Return _Outlet
                End Get
            End Property
            ''' <summary>
            ''' Stores the endpoint and adds this bar to its lstInpParts, like inpFlowBar.setEP1;
            ''' inpHeatExchanger calls it to wire its thermodynamic flow paths.
            ''' </summary>
            Public Sub setInlet(ByVal ep As inpEP_Base, ByVal inp As clsInput)
                Me._Inlet = ep
                ep.lstInpParts.Add(Me)
            End Sub
            Public Sub setOutlet(ByVal ep As inpEP_Base, ByVal inp As clsInput)
                Me._Outlet = ep
                ep.lstInpParts.Add(Me)
            End Sub
            ''' <summary>
            ''' Returns 1 as soon as any key other than PressureDrop is present, and 0 when dicProps
            ''' is empty or holds only PressureDrop. For example, keys PressureDrop and Efficiency
            ''' give 1, while PressureDrop alone gives 0.
            ''' </summary>
            Public Function GetMode() As Integer 'should return 0 if pressure drop and 1 if flow
                Dim mode As Integer = 0
                For Each item In dicProps.Keys
                    If item <> inpFlowbarTC.PropEnum.PressureDrop Then
                        mode = 1
                        Return mode
                    End If
                Next
                Return mode
            End Function
        End Class

        'relation to EP network
        Public Class inpHeatExchanger
            Inherits inpPart

            ''' <summary>
            ''' Heat exchanger with two flow paths, each with its own inlet and outlet endpoint.
            ''' Whether each path is thermodynamic or regular is fixed at construction.
            ''' </summary>
            Public FB_ID As Integer
            Public HX_ID As Integer
            Public Part_ID As Integer
            Private _Inlet1 As inpEP_Base
            Private _Outlet1 As inpEP_Base
            Private _Inlet2 As inpEP_Base
            Private _Outlet2 As inpEP_Base
            Public Fluid_ID As Integer
            Public EFlo_FB_ID As String
            Public prtTypeID As Integer

            ''' <summary>
            ''' Owns exactly one inner flow bar: inpTCFB when isThermo is set, otherwise inpRegFB.
            ''' The other stays Nothing, so callers must check isThermo before using either.
            ''' </summary>
            Public Class inpHXFlowPath
                Public isThermo As Boolean = True
                Public inpRegFB As inpFlowBar
                Public inpTCFB As inpFlowbarTC 'relation to EP network
                Public dicProps As Dictionary(Of inpFlowbarTC.PropEnum, String)

                Sub New(ByVal isThermo_ As Boolean)
                    dicProps = New Dictionary(Of inpFlowbarTC.PropEnum, String)
                    isThermo = isThermo_
                    If isThermo Then
                        inpTCFB = New inpFlowbarTC
                    Else
                        inpRegFB = New inpFlowBar
                    End If
                End Sub
                ''' <summary>
                ''' Same insert-or-replace rule as inpFlowbarTC.AddProp, but this bag belongs to the
                ''' path, not to its inner inpTCFB.
                ''' </summary>
                Public Sub AddProp(ByVal prop As inpFlowbarTC.PropEnum, ByVal value As String)
                    If dicProps.ContainsKey(prop) Then
                        dicProps.Item(prop) = value
                    Else
                        dicProps.Add(prop, value)
                    End If
                End Sub

                ''' <summary>
                ''' Same test as inpFlowbarTC.GetMode, applied to the path's own dicProps rather
                ''' than to the inner flow bar's.
                ''' </summary>
                Public Function GetMode() As Integer 'should return 0 if pressure drop and 1 if flow
                    Dim mode As Integer = 0
                    For Each item In dicProps.Keys
                        If item <> inpFlowbarTC.PropEnum.PressureDrop Then
                            mode = 1
                            Return mode
                        End If
                    Next
                    Return mode
                End Function
            End Class

            Public flowPath1 As inpHXFlowPath
            Public flowPath2 As inpHXFlowPath
            Public FlowPathType1 As Integer
            Public flowPathType2 As Integer
            Public HX_Type_ID_1 As Integer
            Public HX_Type_ID_2 As Integer
            Public Num_Shells As Integer
            ''' <summary>
            ''' Exchanger-level properties, kept apart from each path's dicProps and from the inner
            ''' flow bars' bags.
            ''' </summary>
            Public dicProps As Dictionary(Of inpFlowbarTC.PropEnum, String)

            ''' <summary>
            ''' Both paths are created here, so flowPath1 and flowPath2 are never Nothing after New;
            ''' the two flags decide which inner flow bar each path owns.
            ''' </summary>
            Sub New(ByVal isFP1Thermo As Boolean, ByVal isFP2Thermo As Boolean)
                dicProps = New Dictionary(Of inpFlowbarTC.PropEnum, String)
                flowPath1 = New inpHXFlowPath(isFP1Thermo)
                flowPath2 = New inpHXFlowPath(isFP2Thermo)
            End Sub
            Public Sub AddProp(ByVal prop As inpFlowbarTC.PropEnum, ByVal value As String)
                If dicProps.ContainsKey(prop) Then
                    dicProps.Item(prop) = value
                Else
                    dicProps.Add(prop, value)
                End If
            End Sub

            Public ReadOnly Property Inlet1() As inpEP_Base
                Get
                    Return _Inlet1
                End Get
            End Property
            Public ReadOnly Property Outlet1() As inpEP_Base
                Get
                    Return _Outlet1
                End Get
            End Property
            Public ReadOnly Property Inlet2() As inpEP_Base
                Get
                    Return _Inlet2
                End Get
            End Property
            Public ReadOnly Property Outlet2() As inpEP_Base
                Get
                    Return _Outlet2
                End Get
            End Property
            ''' <summary>
            ''' Registers the exchanger on the endpoint. For a thermodynamic path it also wires that
            ''' path's inner flow bar to the same endpoint, so the endpoint's lstInpParts gains two
            ''' entries; for a regular path, inpRegFB is not linked here.
            ''' </summary>
            Public Sub setInlet1(ByVal ep As inpEP_Base, ByVal inp As clsInput)
                Me._Inlet1 = ep
                ep.lstInpParts.Add(Me)
                If flowPath1.isThermo Then
                    flowPath1.inpTCFB.setInlet(ep, inp)
                End If
            End Sub
            ''' <summary>
            ''' Same pattern as setInlet1, for the outlet of path 1.
            ''' </summary>
            Public Sub setOutlet1(ByVal ep As inpEP_Base, ByVal inp As clsInput)
                Me._Outlet1 = ep
                ep.lstInpParts.Add(Me)
                If flowPath1.isThermo Then
                    flowPath1.inpTCFB.setOutlet(ep, inp)
                End If
            End Sub
            ''' <summary>
            ''' Same pattern as setInlet1, for the inlet of path 2.
            ''' </summary>
            Public Sub setInlet2(ByVal ep As inpEP_Base, ByVal inp As clsInput)
                Me._Inlet2 = ep
                ep.lstInpParts.Add(Me)
                If flowPath2.isThermo Then
                    flowPath2.inpTCFB.setInlet(ep, inp)
                End If
            End Sub
            ''' <summary>
            ''' Same pattern as setInlet1, for the outlet of path 2.
            ''' </summary>
            Public Sub setOutlet2(ByVal ep As inpEP_Base, ByVal inp As clsInput)
                Me._Outlet2 = ep
                ep.lstInpParts.Add(Me)
                If flowPath2.isThermo Then
                    flowPath2.inpTCFB.setOutlet(ep, inp)
                End If
            End Sub

        End Class

        'relation to EP network
        Public Class inpInletOutletTC
            Inherits inpEP_Base

            ''' <summary>
            ''' Boundary values for a thermodynamic inlet or outlet, keyed by PropEnum. createMidPt
            ''' fills seven of these keys from its connection dictionaries.
            ''' </summary>
            Public dicProps As Dictionary(Of inpInletOutletTC.PropEnum, String)

            Sub New()
                dicProps = New Dictionary(Of PropEnum, String)
            End Sub
            ''' <summary>
            ''' Insert-or-replace, so the last value added for a property is the one kept.
            ''' </summary>
            Public Sub AddProp(ByVal prop As PropEnum, ByVal value As String)
                If dicProps.ContainsKey(prop) Then
                    dicProps.Item(prop) = value
                Else
                    dicProps.Add(prop, value)
                End If
            End Sub

            ''' <summary>
            ''' Explicit values 1 to 18. This enum is separate from inpFlowbarTC.PropEnum, so equal
            ''' numbers in the two mean different properties.
            ''' </summary>
            Public Enum PropEnum
                Pressure = 1
                Temperature = 2
                InternalEnergy = 3
                Enthalpy = 4
                Entropy = 5
                SpecificVolume = 6
                Quality = 7
                VolumetricFlowRate = 8
                MassFlowRate = 9
                Velocity = 10
                CrossSectionArea = 11
                Perimeter = 12
                HydraulicDiameter = 13
                Elevation = 14
                Density = 15
                DynamicViscosity = 16
                SpecificHeat = 17
                ThermalConductivity = 18
            End Enum
        End Class

        Public Class inpCapacitance
            Inherits inpPart

            ''' <summary>
            ''' Numeric inputs are strings that default to "0". Fixed_Temperature is an Integer
            ''' flag, and thermCnx ties the capacitance to its thermal connection point.
            ''' </summary>
            Public Cap_ID As Integer
            Public Mass As String = "0"
            Public Specific_Heat As String = "0"
            Public Temperature As String = "0"
            Public Fixed_Temperature As Integer
            Public Heat_Energy_In As String = "0"
            Public Obj_ID As Integer
            Public Type As inpResTypeEnum
            Public FB_Node_ID As Integer
            Public thermCnx As ThermalCnxPartPt

            'part of thermal network
        End Class

        Public Class inpResistance
            Inherits inpPart

            ''' <summary>
            ''' Each end is given by a type, an object ID and a flow-bar node ID. The fields ending
            ''' in 1 describe one end and those ending in 2 the other.
            ''' </summary>
            Public Res_ID As Integer
            Public Resistance As String
            Public Type1 As inpResTypeEnum
            Public ID1_Obj As Integer
            Public ID1_FbNd As Integer
            Public Type2 As inpResTypeEnum
            Public ID2_Obj As Integer
            Public ID2_FbNd As Integer

        End Class

        Public Class inpSensor
            Public ID As Integer 'matches the index in lstSensors
            Public S_Tp As Integer
            Public Nd_Tp As Integer
            Public ID1 As Integer
            Public ID2 As Integer
            Public Name As String

            ''' <summary>
            ''' Copies the sensor type, object type, flow-bar node ID and name from the sensor, and
            ''' takes ID1 from the caller. ID is not set here and stays 0 until assigned.
            ''' </summary>
            Public Sub New(ByVal sens As GlbSensor.Sensor, ByVal inpObjID As Integer)
                S_Tp = sens.sensType
                Nd_Tp = sens.sensObjType
                ID2 = sens.flowbarNodeID
                Name = sens.name
                ID1 = inpObjID
            End Sub
        End Class

        Public Class inpLinkToExtNode
            Public Name As String
            Public ObjID As Integer
            Public FBNdID As Integer
            Public Type As Integer
            Public hMult As Single
            Public eMdlID As Integer
            ''' <summary>
            ''' Reads three evaluated string properties of the part, each defaulting to "0". FBNdID
            ''' is an Integer, so the Flowbar_Node_ID text is converted on assignment, while
            ''' h_Multiplier goes through Util.ConvertStringToSingle.
            ''' </summary>
            Public Sub New(ByVal lnktoNd As GlbParts.Part, ByVal inpObjID_ As Integer, ByVal Type_ As Integer, ByVal eMdlID_ As Integer)
                Name = lnktoNd.getEvaluatedSPropVal("External_ID", "0", True, False)
                FBNdID = lnktoNd.getEvaluatedSPropVal("Flowbar_Node_ID", "0", True, False)
                hMult = Util.ConvertStringToSingle(lnktoNd.getEvaluatedSPropVal("h_Multiplier", "0", True, False))
                ObjID = inpObjID_
                Type = Type_
                eMdlID = eMdlID_
            End Sub
        End Class

        'part of flow network
        Public Class inpComplex
            Inherits inpPart

            ''' <summary>
            ''' Endpoints belonging to the complex part, kept beside its grouped flow connection
            ''' points.
            ''' </summary>
            Public lstInpEPs As New List(Of inpEP)
            Public dicFlowCpts As New Dictionary(Of Integer, List(Of GlbConnections.FlowCnxPt))

            'dic(index, lstFlowCnxPt)

        End Class

        ''' <summary>
        ''' Groups the connections, parts, endpoints and flow bars of one connected flow region.
        ''' createMidPt reads lstFBs, lstFlowCnxPts and lstFlowNodes from it, and midPt holds an
        ''' endpoint for the region.
        ''' </summary>
        Public Class inpFlowCnxNetwork

            'all parts generating connections (need to know which ones are fluid and which are thermal...)
            Public lstFlowCnxPts As New List(Of GlbConnections.FlowCnxPt)
            Public lstFlowNodes As New List(Of GlbConnections.FlowCnxNode)
            Public lstParts As New List(Of GlbParts.Part)
            Public lstEPs As New List(Of inpEP_Base)
            Public lstFBs As New List(Of inpPart)

            Public midPt As inpEP_Base

            ''' <summary>
            ''' Returns a new list, so adding to it leaves the network's own lists unchanged. Points
            ''' come first and nodes second, and that order decides which connection wins when
            ''' createMidPt overwrites a property.
            ''' </summary>
            Public Function GetAllCnxs() As List(Of Cnx)

                Dim allCnxs As New List(Of Cnx)
                Dim fcp As Cnx
                For Each fcp In lstFlowCnxPts
                    allCnxs.Add(fcp)
                Next
                Dim fcn As Cnx
                For Each fcn In lstFlowNodes
                    allCnxs.Add(fcn)
                Next
                Return allCnxs
            End Function

        End Class


        ''' <summary>
        ''' Thermal-side grouping of part, resistance and pipe connection points with their parts;
        ''' no method acts on it in this file.
        ''' </summary>
        Public Class inpThermalNetwork

            Public lstThermCnxPartPts As New List(Of ThermalCnxPartPt)
            Public lstThermCnxResPts As New List(Of ThermalCnxResPt)
            Public lstThermPipePts As New List(Of ThermalPipePt)
            Public lstParts As New List(Of GlbParts.Part)

        End Class

        ''' <summary>
        ''' Connections that share one fluid; isThermo and loopID are set by whoever builds the
        ''' network.
        ''' </summary>
        Public Class inpFluidNetwork
            Public lstCnxs As New List(Of Cnx)
            Public fluid As GlbFluid.Fluid
            Public firstCnx As Cnx 'for multi fluid (chemical i) number
            Public isThermo As Boolean
            Public loopID As Integer

            ''' <summary>
            ''' Returns the stored loopID; the inp argument does not affect the result.
            ''' </summary>
            Public Function GetLoopID(ByVal inp As clsInput) As Integer
                Return loopID
            End Function
            ''' <summary>
            ''' Collects the distinct parts behind the FlowCnxPt entries of lstCnxs, in first-seen
            ''' order; other connection kinds, such as flow nodes, are skipped. List.Contains is a
            ''' linear scan, so the cost grows with parts times connections.
            ''' </summary>
            Public Function GetParts() As List(Of GlbParts.Part)
                Dim parts As New List(Of GlbParts.Part)
                For Each cnx In lstCnxs
                    If TypeOf cnx Is FlowCnxPt Then
                        With CType(cnx, FlowCnxPt)
                            If Not parts.Contains(.part) Then
                                parts.Add(.part)
                            End If
                        End With
                    End If
                Next
                Return parts
            End Function

        End Class

        Public Class inpFlowPort
            Inherits inpPart
            Public complexCpt As FlowCnxPt
        End Class

        ''' <summary>Definition of a table of inputs for a simulation.  This includes the input table properties definitions as well as
        ''' identifying when inputs reference a table using either an Instance name or using table var ops to name and parametize which inputs
        ''' the table is going to be varied against (i.e. 2D, 3D technique of table use).</summary>
        ''' <remarks></remarks>
        Public Class inpTableDef
            Public Name As String 'OK, since the name has no delimetirs, we can use the Name.Trim.Split() method
            Public inpName As String
            Public tbl As GlbVariation.Table
            Public tblProps As List(Of GlbVariation.TableProp)
            Public prt As GlbParts.Part
            Public tblListType As GlbVariation.Table.TableListType
            Public partGlbKeyForMEreplacing As String 'part Glb Key for variable references in table: Name of cmp, then FBnodeID for  FB nodes (i end, j end of flow bar), 
            Public isNeedingMEreplacing As Boolean 'needs replacing when the table used for multiple similar components, and the MEreferring is done by name, and not global keys.
            Public parentGlbKey As String 'the glbKey of the parent part, or this part if no parent or no prt.

            ''' <summary>
            ''' Builds the definition name. A global-model table keeps its own name, while
            ''' component-model and part-type tables are prefixed with the part key and joined by
            ''' TBLMOD or TBLPRT, so parts using tables of the same name get distinct definitions.
            ''' Example: CmpModel with key "12" and table "T1" gives "12" &amp; TBLMOD &amp; "T1".
            ''' Any other list type yields an empty string.
            ''' </summary>
            Public Shared Function getTableDefName(ByVal tbl As GlbVariation.Table, _
                 ByVal enmTblList As GlbVariation.Table.TableListType, ByVal glbPartKey As String, _
                 ByVal isTpropMEreferring As Boolean, ByVal MEpartGlbKey As String) As String

                Dim name As String = ""
                Select Case enmTblList
                    Case GlbVariation.Table.TableListType.GlobalModel
                        name = tbl.name
                    Case GlbVariation.Table.TableListType.CmpModel
                        name = glbPartKey & TBLMOD & tbl.name
                    Case GlbVariation.Table.TableListType.CmpPartTypeDef
                        name = glbPartKey & TBLPRT & tbl.name
                End Select
                Return name
            End Function

            'if prt is nothing then it is a global model
            Public Sub New(ByVal table_ As GlbVariation.Table, ByVal enmTblList As GlbVariation.Table.TableListType, ByVal part_ As GlbParts.Part _
                           , ByVal isTpropMEreferring As Boolean, ByVal MEpartGlbKey As String, ByVal tProps_ As List(Of GlbVariation.TableProp) _
                           , ByVal isPartTheParent As Boolean)
                ' Resolves the keys, the name and a rewritten copy of each table property when the
                ' definition is built. The source TableProp objects are not modified, since every
                ' property is rebuilt into a new object.
                tbl = table_
                tblListType = enmTblList
                prt = part_
                isNeedingMEreplacing = isTpropMEreferring
                partGlbKeyForMEreplacing = MEpartGlbKey
                ' With no part, the table key stays "0" and the parent key stays empty, which is
                ' the global-table case.
                Dim glbKeyOfTblInPart = "0" 'setting to default of 0 for global variable
                Dim glbKeyOfParentPart = "" 'setting to default of "" (nothing) for global variable
                If prt IsNot Nothing Then
                    glbKeyOfTblInPart = prt.GlobalKey
                    ' isPartTheParent makes the part's own key the parent key. Otherwise the key
                    ' of prt.parentPart is used, or the key stays empty when there is no parent
                    ' part.
                    If isPartTheParent Then
                        glbKeyOfParentPart = glbKeyOfTblInPart
                    Else
                        If prt.parentPart IsNot Nothing Then
                            glbKeyOfParentPart = prt.parentPart.GlobalKey
                        Else
                            'already there
                        End If
                    End If

                End If
                Me.Name = getTableDefName(table_, enmTblList, glbKeyOfTblInPart, isTpropMEreferring, MEpartGlbKey)
                Me.parentGlbKey = glbKeyOfParentPart
                ' The solver-facing name is TBLPRE followed by the definition Name, and
                ' inpTableInst.SolverName builds on it.
                Me.inpName = TBLPRE & Name
                tblProps = New List(Of GlbVariation.TableProp)
                For Each tpdef As GlbVariation.TableProp In tProps_
                    ' iv1 and iv2 are copied as they are; only value goes through the
                    ' substitutions and evaluation below.
                    Dim nTP As New GlbVariation.TableProp()
                    nTP.iv1 = tpdef.iv1
                    nTP.iv2 = tpdef.iv2
                    Dim nTPValString = tpdef.value
                    ' CmpModel values get both the table-name and the solver-variable key
                    ' substitution, CmpPartTypeDef values get only the table-name one, and
                    ' GlobalModel values get neither.
                    Select Case enmTblList
                        Case GlbVariation.Table.TableListType.GlobalModel
                            'no evaluation needed
                        Case GlbVariation.Table.TableListType.CmpModel
                            ReplaceTableNameWithNameWPartKey(nTPValString, glbKeyOfTblInPart, enmTblList)
                            Util.ReplaceSlvVarKeywGlbKey(nTPValString, glbKeyOfParentPart, "")
                        Case GlbVariation.Table.TableListType.CmpPartTypeDef
                            ReplaceTableNameWithNameWPartKey(nTPValString, glbKeyOfTblInPart, enmTblList)
                    End Select
                    ' After the list-type substitutions, each IME token is swapped for
                    ' MEpartGlbKey when the table is shared by name across similar components.
                    If isTpropMEreferring Then
                        nTPValString = nTPValString.Replace(IME, MEpartGlbKey)
                    End If
                    ' Evaluation comes last, so it sees the substituted names. The part is passed
                    ' as context and is Nothing for a global table.
                    nTPValString = Util.EvaluateExpression(nTPValString, part_, False, New List(Of String))
                    nTP.value = nTPValString
                    tblProps.Add(nTP)
                Next tpdef
            End Sub

        End Class
        Public Class inpEFloModel
            Public ID As Integer
            Public name As String
            Public folderPath As String
            Public Function GetInpName() As String
                ' Plain concatenation with no separator added, so folderPath must already end with
                ' one; e.g. folderPath "runs\" and name "m1" give "runs\m1.inp".
                Dim path As String = folderPath & name & ".inp"
                Return path
            End Function
            Public Function GetResultName() As String
                ' Unlike GetInpName, this checks the disk and returns an empty string while the
                ' result file does not exist, so callers can test for it.
                Dim path As String = folderPath & name & ".vtr"
                If IO.File.Exists(path) Then
                    Return path
                Else
                    Return ""
                End If
            End Function
        End Class
        <Serializable()>
        Partial Public Class inpTableInst
            Inherits GlbVariation.Var
            'Each instance of a table needs its own flowmin and flowmax? The min and max row, column numbers may be different
            Public tbl As inpTableDef
            Public IVstr As String
            ''' <summary>
            ''' A String field, although the constructor takes an Integer ID; the number is
            ''' converted to text on assignment.
            ''' </summary>
            Public instID As String
            ''' <summary>
            ''' Starts with the constructor's key, while prtGlbKey keeps that key separately.
            ''' </summary>
            Public prtGlbKeys As New List(Of String)
            Public prtGlbKey As String = "0"
            ''' <summary>
            ''' Sets the inherited name from the definition and the independent-variable string
            ''' through getTableInstName.
            ''' </summary>
            Public Sub New(ByVal table_ As inpTableDef, ByVal IV_ As String, ByVal ID_ As Integer, ByVal prtGlbKey_ As String)
                tbl = table_
                IVstr = IV_
                instID = ID_
                name = getTableInstName(table_, IV_)
                prtGlbKey = prtGlbKey_
                prtGlbKeys.Add(prtGlbKey_)
            End Sub
            ''' <summary>
            ''' Joins the definition's inpName and the instance ID with "$"; e.g. inpName "X" and
            ''' instID "3" give "X$3", so instances of one table get distinct solver names.
            ''' </summary>
            Public ReadOnly Property SolverName() As String
                Get
                    Return tbl.inpName & "$" & instID
                End Get
            End Property
            ''' <summary>
            ''' The name is TBLPRE, the definition Name and the IV string in square brackets, so the
            ''' same definition and IV string always give the same name; e.g. IV "a,b" gives TBLPRE
            ''' &amp; Name &amp; "[a,b]".
            ''' </summary>
            Public Shared Function getTableInstName(ByVal tbl As inpTableDef, ByVal tblIV As String) As String
                Return TBLPRE & tbl.Name & "[" & tblIV & "]"
            End Function
        End Class

    End Class


End Module

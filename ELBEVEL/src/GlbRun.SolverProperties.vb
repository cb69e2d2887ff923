' Turns each part's solver properties into solver input records. SetSolverPropertiesOfParts_new
' goes through the lists of external points, flow bars, capacitances, resistances, thermo flow
' bars, thermo external points and heat exchangers. For each one it reads the part's property
' expressions as strings and stores them on the matching input object. Numeric values are checked,
' and a failing check adds an error or an entry to lstWarns; expressions that are not plain
' numbers skip most checks. The SetTCPropIfSet and SetTCEPPropIfSet overloads keep only non-empty
' expressions, so the thermo property dictionaries hold just what was set. AddRealEPToInput and
' AddRealTCEPToInput build the external-point records whose lists the property pass later reads.
Option Strict Off
Option Explicit On
Imports TES.GlbParts
Imports TES.GlbConnections
Imports System.IO
Partial Public Module GlbRun
    Partial Public Class clsInput


        'lists of classes of information needed by solver:


        Public Sub SetSolverPropertiesOfParts_new()
            'assumes everything is initialized
            'loop through inpute list and set properties by getting values direct from sprops - note solver calc's will create 
            'new lists for diff. variations, etc

            'Fill External points in Input List
            For Each inpEP As inpEP In lstEPs
                ' Records whose prt is Nothing are skipped, so their fields keep whatever they
                ' already held.
                If inpEP.prt IsNot Nothing Then
                    With inpEP.prt
                        ' Called once for each part before any of its properties are read; every
                        ' loop below keeps this order.
                        Call PreGetEvaluatedValueInp(inpEP.prt)
                        ' Values are stored as expression strings, not numbers, so a property set
                        ' to a variable or formula passes through unchanged and is only tested
                        ' later with Util.IsNumber.
                        inpEP.External = inpVar.getSpropExpression(inpEP.prt, "External", False)
                        inpEP.Fixed_Temperature = inpVar.getSpropExpression(inpEP.prt, "is_Temperature_Fixed", False)
                        inpEP.Fixed_Pressure = inpVar.getSpropExpression(inpEP.prt, "is_Pressure_Fixed", False)
                        inpEP.Fixed_Velocity = inpVar.getSpropExpression(inpEP.prt, "is_Velocity_Fixed", False)

                        inpEP.Pressure = inpVar.getSpropExpression(inpEP.prt, "Pressure", False)
                        inpEP.Temperature = inpVar.getSpropExpression(inpEP.prt, "Temperature", False)
                        inpEP.Velocity = inpVar.getSpropExpression(inpEP.prt, "Velocity", False)
                        inpEP.Flow_Resistance = inpVar.getSpropExpression(inpEP.prt, "Flow_Resistance", False)
                        ' External points never take a thermal resistance from the part; it is
                        ' forced to "0" for every one.
                        inpEP.Thermal_Resistance = "0"
                    End With
                End If
            Next

            'Fill FlowBar Points in Input List
            For Each inpFB In lstFlowBars
                If inpFB.prt IsNot Nothing Then
                    With inpFB.prt
                        Call PreGetEvaluatedValueInp(inpFB.prt)
                        ' The result is assigned to Nodes with Option Strict Off, so the
                        ' conversion is implicit, and the comparisons on Nodes are numeric.
                        inpFB.Nodes = inpVar.getSpropExpression(inpFB.prt, "Number_of_Nodes", False)
                        ' A node count of 2 is raised to 3. For example, 2 becomes 3, 5 stays 5,
                        ' and 1 is left alone and then fails the "at least 2" check below.
                        If inpFB.Nodes = 2 Then inpFB.Nodes = 3

                        inpFB.Loss_Coefficient_K = inpVar.getSpropExpression(inpFB.prt, "Loss_Coefficient_K", False)
                        inpFB.Heat_In_Fluid = inpVar.getSpropExpression(inpFB.prt, "Heat_Input_Fluid", False)
                        inpFB.Cross_Section_Area = inpVar.getSpropExpression(inpFB.prt, "Cross_Section_Area", False)
                        inpFB.Roughness = inpVar.getSpropExpression(inpFB.prt, "Roughness", False)
                        inpFB.Perimeter = inpVar.getSpropExpression(inpFB.prt, "Wetted_Perimeter", False)
                        inpFB.Height = inpVar.getSpropExpression(inpFB.prt, "Height_Change", False)
                        inpFB.Length = inpVar.getSpropExpression(inpFB.prt, "Length", False)

                        inpFB.Temperature_Fluid = inpVar.getSpropExpression(inpFB.prt, "Temperature_Fluid", False)
                        inpFB.Fixed_Temperature_Fluid = inpVar.getSpropExpression(inpFB.prt, "is_Temperature_Fluid_Fixed", False)
                        inpFB.Temperature_Solid = inpVar.getSpropExpression(inpFB.prt, "Temperature_Solid", False)
                        inpFB.Fixed_Temperature_Solid = inpVar.getSpropExpression(inpFB.prt, "is_Temperature_Solid_Fixed", False)

                        inpFB.Heat_In_Solid = inpVar.getSpropExpression(inpFB.prt, "Heat_Input_Solid", False)
                        inpFB.Calc_Wall_Friction = inpVar.getSpropExpression(inpFB.prt, "is_Calc_Wall_Friction", False)
                        ' is_Solid is kept only as a local string. It decides whether the solid
                        ' properties are validated or zeroed and is never stored on the flow bar.
                        Dim is_Solid As String = inpVar.getSpropExpression(inpFB.prt, "is_Include_Solid", False)

                        inpFB.Solid_Area = inpVar.getSpropExpression(inpFB.prt, "Solid_Area", False)
                        inpFB.Specific_Heat = inpVar.getSpropExpression(inpFB.prt, "Specific_Heat", False)
                        inpFB.Thermal_Conductivity_k = inpVar.getSpropExpression(inpFB.prt, "Thermal_Conductivity_k", False)
                        inpFB.Mass = inpVar.getSpropExpression(inpFB.prt, "Mass", False)
                        inpFB.Nusselt = inpVar.getSpropExpression(inpFB.prt, "Nusselt", False)

                        ' Read through Util.getSlvPropVal rather than getSpropExpression, and
                        ' compared below as an exact string. Only "0" and "-1" are special; any
                        ' other text, including "0.0", gives coupling type "1".
                        inpFB.EFlo_FB_ID = Util.getSlvPropVal(inpFB.prt, "External_Element_ID")
                        If inpFB.EFlo_FB_ID = "0" Then
                            inpFB.EFlo_Couple_Type = "0" 'Not Coupled
                        ElseIf inpFB.EFlo_FB_ID = "-1" Then
                            inpFB.EFlo_Couple_Type = "2" 'Wall
                        Else
                            inpFB.EFlo_Couple_Type = "1" 'Non Wall
                        End If

                        'check solid:
                        If Not Util.IsNumber(is_Solid) OrElse CInt(is_Solid) <> 0 Then 'is_Solid is not set, or is set to a variable or is set to 1
                            'check the solid properties, must be over 0:
                            checkOverZero(inpFB.Solid_Area,
                                          inpFB.prt, "Solid_Area")
                            ' This runs when is_Solid is not a number or is a nonzero number.
                            ' Every solid property must then be above zero, so a solid given as a
                            ' variable is still checked.
                            checkOverZero(inpFB.Specific_Heat,
                                    inpFB.prt, "Specific_Heat")
                            checkOverZero(inpFB.Thermal_Conductivity_k,
                                    inpFB.prt, "Thermal_Conductivity_k")
                            checkOverZero(inpFB.Mass,
                                            inpFB.prt, "Mass")
                            checkOverZero(inpFB.Nusselt,
                                            inpFB.prt, "Nusselt")
                        Else 'solid is set to 0, then make sure values are = 0
                            ' The warning needs all five solid values to differ from the string
                            ' "0". If even one is "0", nothing is reported, and all are zeroed
                            ' regardless.
                            If (inpFB.Solid_Area <> "0" AndAlso inpFB.Specific_Heat <> "0" AndAlso inpFB.Thermal_Conductivity_k <> "0" AndAlso inpFB.Mass <> "0" AndAlso inpFB.Nusselt <> "0") Then
                                lstWarns.Add(New PartMsg("All necessary solid values set, but solid is not included in analysis.", inpFB.prt))
                            End If


                            ' With the solid excluded, its properties are overwritten with "0" so
                            ' that user-entered values never reach the solver.
                            inpFB.Solid_Area = "0"
                            inpFB.Specific_Heat = "0"
                            inpFB.Thermal_Conductivity_k = "0"
                            inpFB.Mass = "0"
                            ' Nusselt is zeroed only when EFlo_FB_ID is "0". A flow bar coupled to
                            ' an external element (ID "-1" or any other) keeps its Nusselt number
                            ' even without a solid.
                            If inpFB.EFlo_FB_ID = "0" Then 'and if not external flow bar, nu = 0
                                inpFB.Nusselt = "0"
                            End If
                        End If


                        inpFB.Flow_Rate = inpVar.getSpropExpression(inpFB.prt, "Flow_Rate", False)
                        inpFB.Fixed_Flow_Rate = inpVar.getSpropExpression(inpFB.prt, "is_Flow_Rate_Fixed", False)
                        inpFB.Pressure_Change = inpVar.getSpropExpression(inpFB.prt, "Pressure_Change", False)
                        inpFB.Fixed_Pressure_Change = inpVar.getSpropExpression(inpFB.prt, "is_Pressure_Change_Fixed", False)

                        If Not Util.IsNumber(inpFB.Fixed_Flow_Rate) OrElse CInt(inpFB.Fixed_Flow_Rate) <> 0 Then
                            ' Reached when the flow rate is fixed (not a number, or nonzero). A
                            ' pressure change that is non-numeric or nonzero then only gives a
                            ' warning; the value stays on the record.
                            If Not Util.IsNumber(inpFB.Pressure_Change) OrElse Util.ConvertStringToSingle(inpFB.Pressure_Change) <> 0 Then
                                lstWarns.Add(New PartMsg("Fixed flow rate, but pressure change is given. Pressure Change will be ignored.", inpFB.prt))
                            End If
                        End If

                        'error checking of provided value
                        If inpFB.Nodes < 2 Then
                            ' Because 2 was already raised to 3, only counts of 1 or less, or
                            ' values converting below 2, reach this error.
                            errorForPartAttribute(inpFB.prt, "Number_of_Nodes", "must be at least 2")
                        End If
                        ' Cross-section area and wetted perimeter must be strictly positive, but
                        ' length may be zero.
                        checkOverZero(inpFB.Cross_Section_Area, inpFB.prt, "Cross_Section_Area")
                        checkOverZero(inpFB.Perimeter, inpFB.prt, "Wetted_Perimeter")
                        checkNonNegative(inpFB.Length, inpFB.prt, "Length")

                        ' Roughness must be positive when wall friction is 1 or not a plain
                        ' number. Any other number, such as 0 or 2, falls to the ElseIf, where a
                        ' nonzero numeric roughness only gives a warning.
                        If Not Util.IsNumber(inpFB.Calc_Wall_Friction) OrElse CInt(inpFB.Calc_Wall_Friction) = 1 Then
                            checkOverZero(inpFB.Roughness, inpFB.prt, "Roughness")
                        ElseIf Util.IsNumber(inpFB.Roughness) AndAlso Util.ConvertStringToSingle(inpFB.Roughness) <> 0 Then
                            lstWarns.Add(New PartMsg("Roughness set, but wall friction is not set to be calculated.", inpFB.prt))
                        End If

                    End With
                End If
            Next

            'Fill Capacitances
            For Each inpC As inpCapacitance In lstCaps
                If inpC.prt IsNot Nothing Then
                    With inpC.prt
                        Call PreGetEvaluatedValueInp(inpC.prt)
                        ' Capacitance values are copied without any range check in this method.
                        inpC.Heat_Energy_In = inpVar.getSpropExpression(inpC.prt, "Heat_Input", False)
                        inpC.Mass = inpVar.getSpropExpression(inpC.prt, "Mass", False)
                        inpC.Specific_Heat = inpVar.getSpropExpression(inpC.prt, "Specific_Heat", False)
                        inpC.Temperature = inpVar.getSpropExpression(inpC.prt, "Temperature", False)
                        inpC.Fixed_Temperature = inpVar.getSpropExpression(inpC.prt, "is_Temperature_Fixed", False)
                    End With
                End If
            Next

            'Fill Resistances
            For Each inpR As inpResistance In lstResists
                If inpR.prt IsNot Nothing Then
                    With inpR.prt
                        Call PreGetEvaluatedValueInp(inpR.prt)
                        inpR.Resistance = inpVar.getSpropExpression(inpR.prt, "Resistance", False)
                        ' Only a literal numeric zero is rejected. An expression that may evaluate
                        ' to zero is not caught here.
                        If Util.IsNumber(inpR.Resistance) AndAlso Util.ConvertStringToSingle(inpR.Resistance) = 0 Then
                            errorForPartAttribute(inpR.prt, "Resistance", "cannot be zero")
                        End If
                    End With
                End If
            Next


            'Assign properties to TC objects:
            For Each inpFB As inpFlowbarTC In lstTCFlowbars
                ' Thermo flow bars store only the properties that were actually set, through
                ' SetTCPropIfSet, instead of filling every field with a default expression.
                If inpFB.prt IsNot Nothing Then
                    With inpFB.prt
                        Call PreGetEvaluatedValueInp(inpFB.prt)


                        'set the properties that apply to all flowbar types
                        SetTCPropIfSet(inpFB.prt, "Pressure_Ratio", inpFB.PropEnum.PressureRatio, inpFB)
                        ' Pressure ratio and pressure drop are read for every thermo flow bar
                        ' type, before the type-specific properties.
                        SetTCPropIfSet(inpFB.prt, "Pressure_Drop", inpFB.PropEnum.PressureDrop, inpFB)


                        'set the properties that are required for certain types (TS depends on pipe type= resisitive vs hydraulic)
                        Select Case inpFB.prt.pType
                            ' Turbine, compressor and pump parts read heat rate, efficiency and
                            ' power. Part types not listed in this Select get only the two
                            ' pressure properties above.
                            Case PartTypeEnum.Turbine, PartTypeEnum.Compressor, PartTypeEnum.Pump
                                'turbomachine
                                SetTCPropIfSet(inpFB.prt, "Heat_Rate", inpFB.PropEnum.HeatRate, inpFB)
                                SetTCPropIfSet(inpFB.prt, "Efficiency", inpFB.PropEnum.Efficiency, inpFB)
                                SetTCPropIfSet(inpFB.prt, "Power", inpFB.PropEnum.Power, inpFB)
                            ' Evaporator, condenser, boiler and pipe parts read heat rate plus
                            ' geometry and friction data, while a valve below reads only its minor
                            ' loss.
                            Case PartTypeEnum.Evaporator, PartTypeEnum.Condenser, PartTypeEnum.Boiler, PartTypeEnum.Pipe
                                'heat exchanger
                                'its a pipe, condenser or evaporator
                                SetTCPropIfSet(inpFB.prt, "Heat_Rate", inpFB.PropEnum.HeatRate, inpFB)
                                SetTCPropIfSet(inpFB.prt, "Length", inpFB.PropEnum.Length, inpFB)
                                SetTCPropIfSet(inpFB.prt, "Area", inpFB.PropEnum.Area, inpFB)
                                SetTCPropIfSet(inpFB.prt, "Perimeter", inpFB.PropEnum.Perimeter, inpFB)
                                SetTCPropIfSet(inpFB.prt, "Minor_Loss", inpFB.PropEnum.MinorLoss, inpFB)

                                SetTCPropIfSet(inpFB.prt, "Surface_Roughness", inpFB.PropEnum.SurfaceRoughness, inpFB)
                                SetTCPropIfSet(inpFB.prt, "Friction", inpFB.PropEnum.Friction, inpFB)
                            Case PartTypeEnum.Valve
                                SetTCPropIfSet(inpFB.prt, "Minor_Loss", inpFB.PropEnum.MinorLoss, inpFB)
                        End Select

                        'set EP inletInfo
                        If TypeOf (inpFB.Inlet) Is inpInletOutletTC Then
                            ' The inlet's properties come from the flow bar's own part, with an
                            ' "Inlet_" prefix, and are stored under the inlet record's enum.
                            ' Inlets of any other type are skipped.
                            With CType(inpFB.Inlet, inpInletOutletTC)
                                SetTCEPPropIfSet(inpFB.prt, "Inlet_Cross_Section_Area", .PropEnum.CrossSectionArea, inpFB.Inlet)
                                SetTCEPPropIfSet(inpFB.prt, "Inlet_Elevation", .PropEnum.Elevation, inpFB.Inlet)
                                SetTCEPPropIfSet(inpFB.prt, "Inlet_Mass_Flow_Rate", .PropEnum.MassFlowRate, inpFB.Inlet)
                                SetTCEPPropIfSet(inpFB.prt, "Inlet_Perimeter", .PropEnum.Perimeter, inpFB.Inlet)
                            End With
                        End If

                        'set EP outletInfo
                        If TypeOf (inpFB.Outlet) Is inpInletOutletTC Then
                            ' Mirrors the inlet block, reading the "Outlet_" prefixed attributes
                            ' into the outlet record.
                            With CType(inpFB.Outlet, inpInletOutletTC)
                                SetTCEPPropIfSet(inpFB.prt, "Outlet_Cross_Section_Area", .PropEnum.CrossSectionArea, inpFB.Outlet)
                                SetTCEPPropIfSet(inpFB.prt, "Outlet_Elevation", .PropEnum.Elevation, inpFB.Outlet)
                                SetTCEPPropIfSet(inpFB.prt, "Outlet_Mass_Flow_Rate", .PropEnum.MassFlowRate, inpFB.Outlet)
                                SetTCEPPropIfSet(inpFB.prt, "Outlet_Perimeter", .PropEnum.Perimeter, inpFB.Outlet)
                            End With
                        End If
                    End With
                End If
            Next

            'Fill External points in TCInputEPList
            For Each inpEP As inpInletOutletTC In lstTCEPs
                If inpEP.prt IsNot Nothing Then
                    With inpEP.prt
                        Call PreGetEvaluatedValueInp(inpEP.prt)
                        ' A thermo external point that has a part on the schematic is marked 2.
                        ' One without a part is marked 1 in the Else branch.
                        inpEP.External = 2

                        ' Every state property is optional. An unset property leaves no dictionary
                        ' entry.
                        SetTCEPPropIfSet(inpEP.prt, "Pressure", inpEP.PropEnum.Pressure, inpEP)
                        SetTCEPPropIfSet(inpEP.prt, "Temperature", inpEP.PropEnum.Temperature, inpEP)
                        SetTCEPPropIfSet(inpEP.prt, "Internal_Energy", inpEP.PropEnum.InternalEnergy, inpEP)

                        SetTCEPPropIfSet(inpEP.prt, "Enthalpy", inpEP.PropEnum.Enthalpy, inpEP)
                        SetTCEPPropIfSet(inpEP.prt, "Entropy", inpEP.PropEnum.Entropy, inpEP)
                        SetTCEPPropIfSet(inpEP.prt, "Quality", inpEP.PropEnum.Quality, inpEP)

                        SetTCEPPropIfSet(inpEP.prt, "Mass_Flow_Rate", inpEP.PropEnum.MassFlowRate, inpEP)
                        SetTCEPPropIfSet(inpEP.prt, "Cross_Section_Area", inpEP.PropEnum.CrossSectionArea, inpEP)

                        SetTCEPPropIfSet(inpEP.prt, "Elevation", inpEP.PropEnum.Elevation, inpEP)
                        SetTCEPPropIfSet(inpEP.prt, "Density", inpEP.PropEnum.Density, inpEP)

                    End With
                Else 'external source point without part on schematic
                    ' Unlike the other loops, a record without a part is not just skipped; its
                    ' External value is still set.
                    inpEP.External = 1
                End If
            Next

            'Assign properties to Heat Exchangers:
            For Each inpHX As inpHeatExchanger In lstHeatExchangers
                If inpHX.prt IsNot Nothing Then
                    With inpHX.prt
                        Call PreGetEvaluatedValueInp(inpHX.prt)

                        ' The flow path and exchanger types are read with True as the last
                        ' argument, like the optional thermo properties, and are stored even when
                        ' empty.
                        inpHX.FlowPathType1 = inpVar.getSpropExpression(inpHX.prt, "Flow_Path_Type_1", True)
                        inpHX.flowPathType2 = inpVar.getSpropExpression(inpHX.prt, "Flow_Path_Type_2", True)
                        inpHX.HX_Type_ID_1 = inpVar.getSpropExpression(inpHX.prt, "HX_Type_1", True)
                        inpHX.HX_Type_ID_2 = inpVar.getSpropExpression(inpHX.prt, "HX_Type_2", True)

                        ' Exchanger-wide properties are keyed with inpFlowbarTC.PropEnum values
                        ' and stored on the heat exchanger itself, not on either flow path.
                        SetTCPropIfSet(inpHX.prt, "NTU", inpFlowbarTC.PropEnum.NTU, inpHX)
                        SetTCPropIfSet(inpHX.prt, "UA_Coefficient", inpFlowbarTC.PropEnum.UACoefficient, inpHX)
                        SetTCPropIfSet(inpHX.prt, "Epsilon", inpFlowbarTC.PropEnum.Epsilon, inpHX)

                        'These are only some of the parameters which can be set to describe the heat rate specified between paths
                        SetTCPropIfSet(inpHX.prt, "Heat_Rate_Between_Paths", inpFlowbarTC.PropEnum.HeatRateBTWpaths, inpHX)

                        'Perimeter, Length, Area and Minor Loss Coefficient (K) can be set for the paths for each heat exchanger 
                        'type, with the exception of heat exchanger type 3 (otherwise it will cause a singularity)

                        'Flow Path 1
                        With inpHX.flowPath1

                            'these are dP specific
                            SetTCPropIfSet(inpHX.prt, "Pressure_Drop_1", inpFlowbarTC.PropEnum.PressureDrop, inpHX.flowPath1)
                            ' Each property for path 1 uses the "_1" suffixed attribute. Through
                            ' the flow-path overload, it lands in the path's own dictionary and,
                            ' for thermo paths, also in inpTCFB.
                            SetTCPropIfSet(inpHX.prt, "Minor_Loss_1", inpFlowbarTC.PropEnum.MinorLoss, inpHX.flowPath1)

                            SetTCPropIfSet(inpHX.prt, "Area_1", inpFlowbarTC.PropEnum.Area, inpHX.flowPath1)
                            SetTCPropIfSet(inpHX.prt, "Perimeter_1", inpFlowbarTC.PropEnum.Perimeter, inpHX.flowPath1)

                            'These are only relevent for Regular flowbars (because we calulate dP)
                            SetTCPropIfSet(inpHX.prt, "Length_1", inpFlowbarTC.PropEnum.Length, inpHX.flowPath1)
                            SetTCPropIfSet(inpHX.prt, "Friction_1", inpFlowbarTC.PropEnum.Friction, inpHX.flowPath1)
                            SetTCPropIfSet(inpHX.prt, "Surface_Roughness_1", inpFlowbarTC.PropEnum.SurfaceRoughness, inpHX.flowPath1)

                            ' A non-thermo path copies its recorded properties onto its regular
                            ' flow bar record inpRegFB. If a pressure drop was set, it becomes
                            ' Pressure_Change and all the other geometry and friction properties
                            ' are ignored.
                            If Not .isThermo Then
                                If .dicProps.ContainsKey(inpFlowbarTC.PropEnum.PressureDrop) Then
                                    .inpRegFB.Pressure_Change = .dicProps(inpFlowbarTC.PropEnum.PressureDrop)
                                Else
                                    ' Each recorded property is mapped onto the regular flow bar
                                    ' field of the same meaning. Keys with no matching Case, such
                                    ' as PressureDrop here, are ignored.
                                    For Each kvp In .dicProps
                                        Select Case kvp.Key
                                            Case inpFlowbarTC.PropEnum.Length
                                                .inpRegFB.Length = kvp.Value
                                            Case inpFlowbarTC.PropEnum.Friction
                                                ' A friction factor is passed as a negative
                                                ' roughness, with wall friction turned on. For
                                                ' example, Friction "0.02" becomes Roughness
                                                ' "-0.02". If both Friction and SurfaceRoughness are
                                                ' set, whichever the loop visits last decides
                                                ' Roughness.
                                                .inpRegFB.Roughness = "-" & kvp.Value
                                                .inpRegFB.Calc_Wall_Friction = "1"
                                            Case inpFlowbarTC.PropEnum.SurfaceRoughness
                                                .inpRegFB.Roughness = kvp.Value
                                                .inpRegFB.Calc_Wall_Friction = "1"
                                            Case inpFlowbarTC.PropEnum.MinorLoss
                                                .inpRegFB.Loss_Coefficient_K = kvp.Value
                                            Case inpFlowbarTC.PropEnum.Perimeter
                                                .inpRegFB.Perimeter = kvp.Value
                                            Case inpFlowbarTC.PropEnum.Area
                                                .inpRegFB.Cross_Section_Area = kvp.Value
                                        End Select
                                    Next
                                End If
                            End If
                        End With


                        ' Path 2 repeats the path 1 logic with the "_2" suffixed attributes and
                        ' its own regular flow bar record.
                        With inpHX.flowPath2
                            'these are dP specific
                            SetTCPropIfSet(inpHX.prt, "Pressure_Drop_2", inpFlowbarTC.PropEnum.PressureDrop, inpHX.flowPath2)
                            SetTCPropIfSet(inpHX.prt, "Minor_Loss_2", inpFlowbarTC.PropEnum.MinorLoss, inpHX.flowPath2)

                            SetTCPropIfSet(inpHX.prt, "Area_2", inpFlowbarTC.PropEnum.Area, inpHX.flowPath2)
                            SetTCPropIfSet(inpHX.prt, "Perimeter_2", inpFlowbarTC.PropEnum.Perimeter, inpHX.flowPath2)


                            'These are only relevent for Regular flowbars (because we calulate dP)
                            SetTCPropIfSet(inpHX.prt, "Length_2", inpFlowbarTC.PropEnum.Length, inpHX.flowPath2)
                            SetTCPropIfSet(inpHX.prt, "Friction_2", inpFlowbarTC.PropEnum.Friction, inpHX.flowPath2)
                            SetTCPropIfSet(inpHX.prt, "Surface_Roughness_2", inpFlowbarTC.PropEnum.SurfaceRoughness, inpHX.flowPath2)

                            If Not .isThermo Then
                                If .dicProps.ContainsKey(inpFlowbarTC.PropEnum.PressureDrop) Then
                                    ' Same rule as path 1: a set pressure drop wins, and the other
                                    ' properties are not copied.
                                    .inpRegFB.Pressure_Change = .dicProps(inpFlowbarTC.PropEnum.PressureDrop)
                                Else
                                    For Each kvp In .dicProps
                                        Select Case kvp.Key
                                            Case inpFlowbarTC.PropEnum.Length
                                                .inpRegFB.Length = kvp.Value
                                            Case inpFlowbarTC.PropEnum.Friction
                                                ' Same negative-roughness convention as path 1. For
                                                ' example, Friction "0.03" gives Roughness "-0.03"
                                                ' and Calc_Wall_Friction "1".
                                                .inpRegFB.Roughness = "-" & kvp.Value
                                                .inpRegFB.Calc_Wall_Friction = "1"
                                            Case inpFlowbarTC.PropEnum.SurfaceRoughness
                                                .inpRegFB.Roughness = kvp.Value
                                                .inpRegFB.Calc_Wall_Friction = "1"
                                            Case inpFlowbarTC.PropEnum.MinorLoss
                                                .inpRegFB.Loss_Coefficient_K = kvp.Value
                                            Case inpFlowbarTC.PropEnum.Perimeter
                                                .inpRegFB.Perimeter = kvp.Value
                                            Case inpFlowbarTC.PropEnum.Area
                                                .inpRegFB.Cross_Section_Area = kvp.Value
                                        End Select
                                    Next
                                End If
                            End If
                        End With
                    End With
                End If
            Next

            ' Runs only after every list above has been filled, so it sees the final values,
            ' including those copied from heat exchanger paths.
            Call checkFlowbarValues()
        End Sub

        ''' <summary>
        ''' Reads the property, treating an empty string as unset, and adds it to the thermo flow
        ''' bar's property collection only when it has a value.
        ''' </summary>
        Private Sub SetTCPropIfSet(prt As GlbParts.Part, propName As String, propType As inpFlowbarTC.PropEnum, inpFB As inpFlowbarTC)
            Dim val As String

            val = inpVar.getSpropExpression(prt, propName, True)
            If val <> "" Then
                inpFB.AddProp(propType, val)
            End If
        End Sub

        ''' <summary>
        ''' Same empty-means-unset rule, but for inlet, outlet and external point records keyed by
        ''' inpInletOutletTC.PropEnum.
        ''' </summary>
        Private Sub SetTCEPPropIfSet(prt As GlbParts.Part, propName As String, propType As inpInletOutletTC.PropEnum, inpEP As inpInletOutletTC)
            Dim val As String

            val = inpVar.getSpropExpression(prt, propName, True)
            If val <> "" Then
                inpEP.AddProp(propType, val)
            End If
        End Sub


        ''' <summary>
        ''' Heat exchanger overload: the property is stored on the exchanger itself under a flow bar
        ''' enum key.
        ''' </summary>
        Private Sub SetTCPropIfSet(prt As GlbParts.Part, propName As String, propType As inpFlowbarTC.PropEnum, inpHX As inpHeatExchanger)
            Dim val As String

            val = inpVar.getSpropExpression(prt, propName, True)
            If val <> "" Then
                inpHX.AddProp(propType, val)
            End If
        End Sub

        ''' <summary>
        ''' Flow path overload: a set value always goes into the path's own dictionary. It is also
        ''' added to inpTCFB when the path is thermo.
        ''' </summary>
        Private Sub SetTCPropIfSet(prt As GlbParts.Part, propName As String, propType As inpFlowbarTC.PropEnum, inpHXFP As inpHeatExchanger.inpHXFlowPath)
            Dim val As String

            val = inpVar.getSpropExpression(prt, propName, True)
            If val <> "" Then
                If inpHXFP.isThermo Then
                    inpHXFP.inpTCFB.AddProp(propType, val)
                End If

                'add property to inpHXFP either way (it may be needed as a generic flowbar property if program mixes thermo/regular flowbars
                inpHXFP.AddProp(propType, val)

            End If
        End Sub

        ''' <summary>
        ''' Creates an external point record for a part from its first flow connection point. It
        ''' gathers that point and the points reached through its link into lstCpts, then registers
        ''' the record in lstEPs and the model dictionary. The part must have at least one flow
        ''' connection point.
        ''' </summary>
        Public Sub AddRealEPToInput(ByVal prt As GlbParts.Part)
            'this is for components with pType resistance, capacitance, pipe, pump, turbine, compressor, boiler, condenser, evaporator, heat exchanger, complex, mixing valve.

            Dim cPt As FlowCnxPt
            Dim cpts As List(Of FlowCnxPt)
            Dim inpEP As New inpEP
            ' IDep is incremented for each call, separately from EP_ID.
            IDep += 1 ' increment counter used for sort key
            ' IDs are 1-based and follow the order of adding. For example, with three points
            ' already in lstEPs, the new record gets EP_ID 4.
            inpEP.EP_ID = lstEPs.Count + 1


            ' Only the first connection point is used; any further points on the part are ignored.
            cPt = prt.lstFlowCnxPts.Item(0)

            inpEP.lstCpts.Add(cPt) 'dont care about orientationt, it is not a flow bar!

            'this would add component and connected component
            If cPt.isToCnxFlowNode = False Then
                ' When nothing is attached, lstCpts holds only the part's own point.
                If cPt.cnxFlowPt IsNot Nothing Then
                    inpEP.lstCpts.Add(cPt.cnxFlowPt)
                    'if connects to complex, get all the contained componenst
                    If cPt.cnxFlowPt.part.pType = PartTypeEnum.Complex Then
                        ' Both ends of the link are placed in the list given to the helper,
                        ' together with the complex's connection point, to find the points inside
                        ' the complex tied to it.
                        Dim lstCnxFromCpt As List(Of Cnx)
                        lstCnxFromCpt = New List(Of Cnx)
                        lstCnxFromCpt.Add(cPt.cnxFlowPt)
                        lstCnxFromCpt.Add(cPt)

                        ' The returned points are appended after the two link ends, so lstCpts
                        ' grows to two plus the helper's results.
                        cpts = getCptsAssocToCptOfComplex(cPt.cnxFlowPt, lstCnxFromCpt) 'since epa may only intersect with one component in the complex, theoretically
                        For Each assocCpt In cpts
                            inpEP.lstCpts.Add(assocCpt)
                        Next
                    End If
                End If

            Else 'it *should* be if cpt.isflownode
                'this would just add component.
                If cPt.cnxFlowNode IsNot Nothing Then
                    ' For a link through a flow node, only the part's own point seeds the list,
                    ' and the helper returns the points associated with that node.
                    Dim lstCnxFromCpt As List(Of Cnx)
                    lstCnxFromCpt = New List(Of Cnx)
                    lstCnxFromCpt.Add(cPt)

                    cpts = getCptsAssocToCnxNode(cPt.cnxFlowNode, lstCnxFromCpt) 'since epa may only intersect with one component in the complex, theoretically
                    For Each assocCpt In cpts
                        inpEP.lstCpts.Add(assocCpt)
                    Next
                End If
            End If

            ' The part is attached only after the connection list is built, and before the record
            ' is added and registered.
            inpEP.prt = prt

            Me.lstEPs.Add(inpEP)

            'add the part to the Dictionary for the model:
            addMdlPartToDictionary(inpEP)

        End Sub


        ''' <summary>
        ''' Thermo counterpart of AddRealEPToInput. It builds an inpInletOutletTC record with the
        ''' same connection-point gathering and adds it to lstTCEPs. Its sort counter is IDepTC, and
        ''' its EP_ID follows lstTCEPs.
        ''' </summary>
        Public Sub AddRealTCEPToInput(ByVal prt As GlbParts.Part)
            'this is for components with pType resistance, capacitance, pipe, pump, turbine, compressor, boiler, condenser, evaporator, heat exchanger, complex, mixing valve.

            Dim cPt As FlowCnxPt
            Dim cpts As List(Of FlowCnxPt)
            Dim inpEP As New inpInletOutletTC
            IDepTC += 1 ' increment counter used for sort key
            ' Numbered separately from the regular external points. For example, the first thermo
            ' point gets EP_ID 1 however many entries lstEPs holds.
            inpEP.EP_ID = lstTCEPs.Count + 1


            ' As in the regular version, only the first flow connection point of the part is used,
            ' so the part needs at least one.
            cPt = prt.lstFlowCnxPts.Item(0)

            inpEP.lstCpts.Add(cPt) 'dont care about orientationt, it is not a flow bar!

            'this would add component and connected component
            If cPt.isToCnxFlowNode = False Then
                If cPt.cnxFlowPt IsNot Nothing Then
                    inpEP.lstCpts.Add(cPt.cnxFlowPt)
                    'if connects to complex, get all the contained componenst
                    If cPt.cnxFlowPt.part.pType = PartTypeEnum.Complex Then
                        Dim lstCnxFromCpt As List(Of Cnx)
                        lstCnxFromCpt = New List(Of Cnx)
                        lstCnxFromCpt.Add(cPt.cnxFlowPt)
                        lstCnxFromCpt.Add(cPt)

                        ' Same gathering of the complex's associated points as in
                        ' AddRealEPToInput.
                        cpts = getCptsAssocToCptOfComplex(cPt.cnxFlowPt, lstCnxFromCpt) 'since epa may only intersect with one component in the complex, theoretically
                        For Each assocCpt In cpts
                            inpEP.lstCpts.Add(assocCpt)
                        Next
                    End If
                End If

            Else 'it *should* be if cpt.isflownode
                'this would just add component.
                If cPt.cnxFlowNode IsNot Nothing Then
                    Dim lstCnxFromCpt As List(Of Cnx)
                    lstCnxFromCpt = New List(Of Cnx)
                    lstCnxFromCpt.Add(cPt)

                    ' Same node-based gathering as in AddRealEPToInput, seeded with only the
                    ' part's own point.
                    cpts = getCptsAssocToCnxNode(cPt.cnxFlowNode, lstCnxFromCpt) 'since epa may only intersect with one component in the complex, theoretically
                    For Each assocCpt In cpts
                        inpEP.lstCpts.Add(assocCpt)
                    Next
                End If
            End If

            inpEP.prt = prt

            ' The record is added to the thermo list, which the main method's thermo external
            ' point loop later reads.
            Me.lstTCEPs.Add(inpEP)

            'add the part to the Dictionary for the model:
            addMdlPartToDictionary(inpEP)

        End Sub

    End Class


End Module

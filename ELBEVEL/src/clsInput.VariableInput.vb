' Collects the solver-side input model (networks, parts, expressions, tables, sensors, external
' links) in shared lists and dictionaries, and writes it as sections of a whitespace-separated
' text file through one StreamWriter. Each Input_* routine writes one section and ends it with a
' separator line. The counts that Input_Variables writes in its header line are computed from the
' same collections that Input_Expressions, Input_TableInsts and Input_Tables later write out, so
' the collections must not change between those calls. CreateInpLinkToExternalNodes must fill
' lstLinkToExtNds before Input_LinkToExternalNode runs, since the writer only reads that list. IDs
' are handed out from running counters or from list positions, always 1-based.
Partial Public Module GlbRun

    Partial Public Class clsInput
        '==========================================================================================================
        'Start Input Variation
        '==========================================================================================================
        '==========================================================================================================
        'Start GUI Model
        '==========================================================================================================
        Public lstFlowCnxNetworks As New List(Of inpFlowCnxNetwork)
        ''' <summary>
        ''' Keyed by connection, so the flow network that holds a given Cnx can be looked up
        ''' directly instead of searching lstFlowCnxNetworks.
        ''' </summary>
        Public dicCnxFlowNetwork As New Dictionary(Of Cnx, inpFlowCnxNetwork)
        Public lstThermalNetworks As New List(Of inpThermalNetwork)
        Public lstFluidNetworks As New List(Of inpFluidNetwork)
        Public dicCnxFluidNetwork As New Dictionary(Of Cnx, inpFluidNetwork)
        Public lstEPs As New List(Of inpEP)
        Public lstFlowBars As New List(Of inpFlowBar)
        Public lstTCEPs As New List(Of inpInletOutletTC)
        Public lstTCFlowbars As New List(Of inpFlowbarTC)
        Public lstHeatExchangers As New List(Of inpHeatExchanger)
        Public lstCaps As New List(Of inpCapacitance)
        Public lstResists As New List(Of inpResistance)
        Public lstComplexCmps As New List(Of inpComplex)
        Public lstMaterials As New List(Of Material)

        ''' <summary>
        ''' Wraps a GUI Part, and is the common base that dicMdlParts, dicPrtSubParts and
        ''' inpEP_Base.lstInpParts store.
        ''' </summary>
        Public Class inpPart
            Public prt As Part
        End Class
        Partial Public Class inpEP_Base
            Inherits inpPart
            ''' <summary>
            ''' Set by addMidPt to the 1-based position in lstEPs or lstTCEPs, so the two kinds are
            ''' numbered separately and both start at 1.
            ''' </summary>
            Public EP_ID As Integer
            ''' <summary>
            ''' addMidPt appends every flow connection point of the owning network here.
            ''' </summary>
            Public lstCpts As New List(Of FlowCnxPt)
            Public lstInpParts As New List(Of inpPart)
            Public External As Integer
        End Class

        '==========================================================================================================
        'Start DynaModel 
        '==========================================================================================================
        Public lstOrderedVars As New List(Of Var)
        Public dicPrtDynaExpressions As New Dictionary(Of String, String)
        Public lstDynaSolverExpressions As New List(Of DynaSolverExpression)
        Public lstDynaUserExpressions As New List(Of DynaUserExpression)
        Public lstDynaSensorFunctions As New List(Of DynaSensorFunction)
        ''' <summary>
        ''' Its Count is the VARIABLES figure in the header, and its values are written in the
        ''' dictionary's enumeration order.
        ''' </summary>
        Public dicSolverVariables As New Dictionary(Of String, InpSolverVariable)
        Public lstGlobalExpressions As New List(Of Expression)
        ''' <summary>
        ''' The position in this list plus one is the table index used by Input_Tables,
        ''' Input_TableInsts and getTableID.
        ''' </summary>
        Public lstTableDefs As New List(Of inpTableDef)


        ''' <summary>
        ''' Writes the header row of section sizes, then one line per solver variable.
        ''' </summary>
        Private Sub Input_Variables(ByRef SW As IO.StreamWriter)
            SW.WriteLine("VARIABLES FUNCTIONS TablesIV TABLES ROWS")

            Dim cntVars As Integer
            Dim cntFuns As Integer
            Dim cntTableIvs As Integer
            Dim cntTables As Integer
            Dim cntRows As Integer
            Dim cntGlobalInputs As Integer = 0
            Dim cntGlobalOutputs As Integer = 0

            cntVars = dicSolverVariables.Count
            ' The extra 1 covers the D_TIME_VAR line that Input_Expressions writes after all the
            ' other functions, so this count matches the number of function lines written there.
            cntFuns = 1
            cntFuns = cntFuns + lstDynaSolverExpressions.Count + lstDynaUserExpressions.Count + lstGlobalExpressions.Count + lstDynaSensorFunctions.Count
            cntRows = 0
            ' Rows are summed over every table definition, e.g. tables with 3 and 5 properties
            ' give cntRows = 8.
            For Each td In lstTableDefs
                cntRows = cntRows + td.tbl.tableProps.Count
            Next
            cntTables = lstTableDefs.Count
            cntTableIvs = getListOfFinalTableInstances().Count
            ' Only External_Input and Output expressions are counted; Basic expressions add to
            ' neither count.
            For Each exp As Expression In lstGlobalExpressions
                Select Case exp.expType
                    Case ExpressionInfo.ExpressionType.External_Input
                        cntGlobalInputs = cntGlobalInputs + 1
                    Case ExpressionInfo.ExpressionType.Output
                        cntGlobalOutputs = cntGlobalOutputs + 1
                End Select
            Next
            ' Seven values go on one line: the five named in the header, then the global input and
            ' output counts.
            SW.WriteLine(cntVars & " " & cntFuns & " " & cntTableIvs & " " & cntTables & " " & cntRows & " " & cntGlobalInputs & " " & cntGlobalOutputs)

            For Each var As InpSolverVariable In dicSolverVariables.Values
                ' An inpID of 0 writes only the name; otherwise the line reads "name,inpID", e.g.
                ' "P1,4".
                If var.inpID = 0 Then
                    SW.WriteLine(var.name)
                Else
                    SW.WriteLine(var.name & "," & var.inpID)
                End If
            Next
            SW.WriteLine("================================================================================================================================================")


        End Sub
        ''' <summary>
        ''' Writes every function as "ID,name=expression". The order is solver expressions, user
        ''' expressions, global expressions, sensor functions and finally D_TIME_VAR, matching
        ''' cntFuns in Input_Variables.
        ''' </summary>
        Private Sub Input_Expressions(ByRef SW As IO.StreamWriter)
            Dim ExpID As Integer
            SW.WriteLine("FUNCTIONS")
            Dim lstGExp As List(Of Expression) = lstGlobalExpressions

            ' This starting value is replaced by OrderedID in each of the first three loops, where
            ' the ID comes from the expression's position as resolved against lstOrderedVars.
            ExpID = 1
            For Each dynSolverExp As DynaSolverExpression In lstDynaSolverExpressions
                ExpID = dynSolverExp.OrderedID(lstOrderedVars)
                SW.WriteLine(ExpID & "," & dynSolverExp.name & "=" & dynSolverExp.expression)
            Next
            For Each dynUserExp As DynaUserExpression In lstDynaUserExpressions
                ExpID = dynUserExp.OrderedID(lstOrderedVars)
                SW.WriteLine(ExpID & "," & dynUserExp.name & "=" & dynUserExp.expression)
            Next

            ' Called once before the global-expression loop, so it runs before every
            ' EvaluateExpression call below.
            Util.Inst.SetPrimitives()

            Dim exp As String
            For Each gExp As Expression In lstGExp
                ExpID = gExp.OrderedID(lstOrderedVars)
                exp = gExp.expression
                ' Global expressions are written in evaluated form rather than as entered. The
                ' result is kept on tempEvalExp so it stays available after this section is
                ' written.
                exp = Util.EvaluateExpression(exp, Nothing, False, New List(Of String))
                gExp.tempEvalExp = exp
                Dim addOriginalNames As String = ""
                ' External inputs get a trailing ", IN" and outputs ", OUT", which is how the file
                ' marks the global inputs and outputs counted in Input_Variables.
                Select Case gExp.expType
                    Case ExpressionInfo.ExpressionType.External_Input
                        addOriginalNames = ", IN"
                    Case ExpressionInfo.ExpressionType.Output
                        addOriginalNames = ", OUT"
                    Case ExpressionInfo.ExpressionType.Basic
                        addOriginalNames = ""
                End Select
                SW.WriteLine(ExpID & "," & gExp.name & "=" & exp & addOriginalNames)
            Next
            'Sensor List
            ExpID = lstOrderedVars.Count + 1
            ' Sensor IDs continue after the ordered variables. With 10 ordered vars and 2 sensors,
            ' the sensors get 11 and 12 and D_TIME_VAR gets 13.
            For Each dynSensorFun As DynaSensorFunction In lstDynaSensorFunctions

                SW.WriteLine(ExpID & "," & dynSensorFun.name & "=" & dynSensorFun.expression)
                ExpID = ExpID + 1
            Next
            ' Uses the ExpID left after the sensor loop, i.e. lstOrderedVars.Count + number of
            ' sensors + 1.
            SW.WriteLine(ExpID & ",D_TIME_VAR=" & inpVar.dTimeVariableEvaluated)
            SW.WriteLine("================================================================================================================================================")
        End Sub
        '==========================================================================================================
        'Start Tables instants Function 
        '==========================================================================================================

        Private Sub Input_TableInsts(ByRef SW As IO.StreamWriter)
            ' Writes one line per table instance in ascending instID order; nothing but the two
            ' headers and the separator when there are none.
            SW.WriteLine("TABLE Instances (IV)")
            SW.WriteLine("Order ID IVFuntion")
            Dim lstFinalTables As List(Of inpTableInst) = getListOfFinalTableInstances()
            If lstFinalTables.Count > 0 Then
                Dim orderOfTab As Integer = 1
                Dim indexOfTbl As Integer
                ' Sorting by instID fixes the output order. SortedList.Add throws on a duplicate
                ' key, so instIDs must be distinct and convertible by CInt.
                Dim Orderedtabls As New SortedList(Of Integer, inpTableInst)
                For Each tabl As inpTableInst In lstFinalTables
                    Orderedtabls.Add(CInt(tabl.instID), tabl)
                Next
                For Each tI As inpTableInst In Orderedtabls.Values
                    Dim writtenTableID As Integer
                    writtenTableID = tI.OrderedID(lstOrderedVars)
                    ' 1-based index of the instance's table definition, matching the ID
                    ' Input_Tables writes; a table not in lstTableDefs gives 0.
                    indexOfTbl = lstTableDefs.IndexOf(tI.tbl) + 1
                    Dim partID As String = "0"
                    ' The "0" default is always overwritten; a key of "0" means the instance has
                    ' no owning part.
                    partID = tI.prtGlbKey
                    Dim wholeTableInstStr As String = tI.IVstr
                    ' Table references carrying the TBLPRE prefix are rewritten to solver names.
                    ' The owning part is looked up only for a non-"0" key and is otherwise passed
                    ' as Nothing.
                    If wholeTableInstStr.Contains(TBLPRE) Then
                        Dim tblPrt As Part = Nothing
                        If tI.prtGlbKey <> "0" Then tblPrt = GlbMain.CMod.getPartWGlobalKey(tI.prtGlbKey)
                        ReplaceWithTableInstsSolverName(wholeTableInstStr, False, tblPrt)
                    End If
                    ' Fields are ordered ID, table index, IV string, part key and a running
                    ' 1-based position, separated by single spaces.
                    SW.WriteLine(writtenTableID & " " & indexOfTbl & " " & wholeTableInstStr & " " & partID & " " & orderOfTab)
                    orderOfTab += 1
                Next
            End If
            SW.WriteLine("================================================================================================================================================")
        End Sub
        Public dicTableDefs As New Dictionary(Of String, inpTableDef)
        ''' <summary>
        ''' Nested dictionary: the outer and inner levels are both keyed by string, and the inner
        ''' level holds the table instances.
        ''' </summary>
        Public dicTableInstances As New Dictionary(Of String, Dictionary(Of String, inpTableInst))
        Public dicTableNameLinks As New Dictionary(Of String, List(Of String))
        ''' <summary>
        ''' These setting dictionaries each map a connection to the string given for one property
        ''' (pressure, temperature, energy, enthalpy, entropy, quality, mass flow).
        ''' </summary>
        Public cnxsForPressureSetting As New Dictionary(Of Cnx, String)
        Public cnxsForTemperatureSetting As New Dictionary(Of Cnx, String)
        Public cnxsForIntEnergySetting As New Dictionary(Of Cnx, String)
        Public cnxsForEnthalpySetting As New Dictionary(Of Cnx, String)
        Public cnxsForEntropySetting As New Dictionary(Of Cnx, String)
        Public cnxsForQualitySetting As New Dictionary(Of Cnx, String)
        Public cnxsForMassFlowRateSetting As New Dictionary(Of Cnx, String)
        Public lstFluids As New List(Of Fluid)
        Public lstWarns As New List(Of PartMsg)
        Public lstErrors As New List(Of PartMsg)
        ''' <summary>
        ''' Finds the 1-based position of a table in lstTableDefs by reference identity, giving the
        ''' same numbering as Input_Tables. Returns 0 when the table is absent.
        ''' </summary>
        Private Function getTableID(ByVal table_ As Table) As Integer
            Dim cnt As Integer = 1
            For Each elem As inpTableDef In lstTableDefs
                If Object.ReferenceEquals(elem.tbl, table_) Then Return cnt
                cnt = cnt + 1
            Next
            Return 0
        End Function
        ''' <summary>
        ''' Writes each table definition as a header line followed by one "iv1 value" line per
        ''' property row.
        ''' </summary>
        Private Sub Input_Tables(ByRef SW As IO.StreamWriter)
            SW.WriteLine("TABLES")
            SW.WriteLine("Name Step #Row")
            If lstTableDefs.Count > 0 Then
                Dim iD As Integer = 1
                For Each tD As inpTableDef In lstTableDefs
                    Dim tbl As Table = tD.tbl
                    ' The step-function flag is written as a 0/1 Byte in the Step column.
                    Dim isOn As Byte = bool01(tbl.isStepFunction, False)
                    ' Header line: input name, step flag, row count and the 1-based table ID.
                    SW.WriteLine(tD.inpName & " " & isOn & " " & tD.tblProps.Count & " " & iD)
                    For Each tPpt As TableProp In tD.tblProps
                        SW.WriteLine(tPpt.iv1 & " " & tPpt.value)
                    Next
                    iD = iD + 1
                Next
            End If
            SW.WriteLine("================================================================================================================================================")
        End Sub


        '==========================================================================================================
        'Start Output Variation
        '==========================================================================================================
        Private Sub Input_Sensors(ByRef SW As IO.StreamWriter)
            ' Writes the sensor count, then a fixed-width row per sensor. Columns are padded by
            ' Input_String and the name is wrapped in single quotes.
            SW.WriteLine()
            SW.WriteLine("No of Sensor Points")
            SW.WriteLine("-------------------")
            SW.WriteLine(lstSensors.Count)
            If lstSensors.Count > 0 Then
                SW.WriteLine()
                SW.WriteLine(" No   S-Tp  Nd-Tp   ID1    ID2           Name")
                SW.WriteLine("----  ----  -----  -----  -----   --------------------------")
                For Each conn As inpSensor In lstSensors
                    Input_String(SW, conn.ID, 6)
                    Input_String(SW, conn.S_Tp, 6)
                    Input_String(SW, conn.Nd_Tp, 7)
                    Input_String(SW, conn.ID1, 7)
                    Input_String(SW, conn.ID2, 7)
                    SW.WriteLine("'" & conn.Name & "'")
                Next
            End If
            SW.WriteLine("==========================================")
        End Sub
        Public lstSensors As New List(Of inpSensor)
        Public lstFlowPorts As New List(Of inpFlowPort)
        Public dicTCnxInpCap As New Dictionary(Of Cnx, inpCapacitance)
        Public lstLinkToExtNds As New List(Of inpLinkToExtNode)
        Public lstEFloMods As New List(Of inpEFloModel)

        ''' <summary>
        ''' Returns the EFlo model ID of the part's parent when the parent has one. In every other
        ''' case the function ends without a Return and yields the Integer default, 0.
        ''' </summary>
        Private Function GetPartEFloModelID(ByVal prt As Part) As Integer
            Dim mdlID As Integer = 0
            If prt.parentPart IsNot Nothing Then
                Dim parentPart As Part = prt.parentPart
                If parentPart.inpEFloMod IsNot Nothing Then Return parentPart.inpEFloMod.ID
            End If
        End Function
        ''' <summary>
        ''' Builds an inpLinkToExtNode for every LinkToExternalNode part whose boundary point is
        ''' connected, scanning all nested parts. Parts that are unconnected, or connected to
        ''' another kind of point, are skipped.
        ''' </summary>
        Private Sub CreateInpLinkToExternalNodes()
            For Each prt As Part In GlbMain.CMod.getDeepParts(True)
                If prt.pType = GlbParts.PartTypeEnum.LinkToExternalNode Then
                    If prt.bcPt IsNot Nothing AndAlso prt.bcPt.cnxPt IsNot Nothing Then
                        Dim bcCnx As Cnx = prt.bcPt.cnxPt
                        Dim ObjID As Integer = 1
                        Dim fbNdID As Integer = 1
                        ' On a thermal part connection, a capacitance gets fbNdID 1 and any other
                        ' part gets 3. Pipe points further down always get 3.
                        If TypeOf bcCnx Is ThermalCnxPartPt Then
                            Dim iCnx As ThermalCnxPartPt = CType(bcCnx, ThermalCnxPartPt)
                            If iCnx.part.pType = GlbParts.PartTypeEnum.Capacitance Then
                                fbNdID = 1
                            Else
                                fbNdID = 3
                            End If
                            ' ObjID takes the type-specific ID of the mapped input part (EP_ID,
                            ' FB_ID or Cap_ID). If the mapped part matches none of these types,
                            ' ObjID keeps its default of 1.
                            Dim ipart As inpPart = getMdlPartFromDictionary(iCnx.part)
                            If TypeOf ipart Is inpEP Then
                                ObjID = CType(ipart, inpEP).EP_ID
                            ElseIf TypeOf ipart Is inpFlowBar Then
                                ObjID = CType(ipart, inpFlowBar).FB_ID
                            ElseIf TypeOf ipart Is inpCapacitance Then
                                ObjID = CType(ipart, inpCapacitance).Cap_ID
                            End If
                            Dim mdlID As Integer = GetPartEFloModelID(prt)

                            Dim extn As inpLinkToExtNode = New inpLinkToExtNode(prt, ObjID, fbNdID, mdlID)
                            lstLinkToExtNds.Add(extn)
                        ElseIf TypeOf bcCnx Is ThermalPipePt Then
                            fbNdID = 3
                            Dim iPipePt As ThermalPipePt = CType(bcCnx, ThermalPipePt)

                            ' On a pipe point, only a mapped flowbar sets ObjID; otherwise it
                            ' stays 1.
                            Dim ipart As inpPart = getMdlPartFromDictionary(iPipePt.part)
                            If TypeOf ipart Is inpFlowBar Then
                                ObjID = CType(ipart, inpFlowBar).FB_ID
                            End If
                            Dim mdlID As Integer = GetPartEFloModelID(prt)
                            Dim extn As inpLinkToExtNode = New inpLinkToExtNode(prt, ObjID, fbNdID, mdlID)
                            lstLinkToExtNds.Add(extn)
                        End If
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Writes the link count, then one fixed-width row per link. The ID column is a fresh
        ''' 1-based sequence, and the name is wrapped in double quotes via Chr(34).
        ''' </summary>
        Private Sub Input_LinkToExternalNode(ByRef SW As IO.StreamWriter)
            SW.WriteLine()
            SW.WriteLine("No of EFlo Nodes")
            SW.WriteLine("----------")
            Dim cnt As Integer = lstLinkToExtNds.Count
            SW.WriteLine(cnt)
            If cnt > 0 Then
                SW.WriteLine()
                SW.WriteLine("ID   Type   ObjID  fbNdID hMult   Model_ID  Name")
                SW.WriteLine("---- -----  -----  -----  ------  --------  -----------")
                Dim i As Integer = 1
                For Each extn As inpLinkToExtNode In lstLinkToExtNds
                    Input_String(SW, i, 6)
                    Input_String(SW, extn.Type, 6)
                    Input_String(SW, extn.ObjID, 6)
                    Input_String(SW, extn.FBNdID, 6)
                    Input_String(SW, extn.hMult, 6)
                    Input_String(SW, extn.eMdlID, 6)
                    SW.WriteLine(Chr(34) & extn.Name & Chr(34))
                    i = i + 1
                Next
            End If
            SW.WriteLine("================================================================================================================================================")
        End Sub

        ''' <summary>
        ''' Writes the value left-aligned in a column of the given width. "12" at width 6 is
        ''' followed by 4 spaces. A value as long as or longer than the width still gets one space,
        ''' so adjacent fields never run together.
        ''' </summary>
        Private Sub Input_String(ByRef SW As IO.StreamWriter, ByVal val As String, ByVal spaces As Integer)
            Dim ss As String
            Dim inp As String = val
            spaces = spaces - inp.Length
            If spaces <= 0 Then spaces = 1
            SW.Write(inp)
            ss = ""
            For i As Integer = 1 To spaces
                ss = ss & " "
            Next
            SW.Write(ss)
        End Sub
        ''' <summary>
        ''' Writes the value followed by a tab unless blnNoTab is set, in which case it writes no
        ''' separator.
        ''' </summary>
        Private Sub Input_String_TabAfter(ByRef SW As IO.StreamWriter, ByVal val As String, Optional ByVal blnNoTab As Boolean = False)
            If blnNoTab Then
                SW.Write(val)
            Else
                SW.Write(val & vbTab)
            End If
        End Sub
        ''' <summary>
        ''' Same padding rule as Input_String, applied to the value formatted in exponent notation
        ''' with eight decimal places.
        ''' </summary>
        Private Sub Input_Double(ByRef SW As IO.StreamWriter, ByVal val As Double, ByVal spaces As Integer)
            Dim ss As String
            Dim inp As String = Format(val, "#.00000000e+00")
            spaces = spaces - inp.Length
            If spaces <= 0 Then spaces = 1
            SW.Write(inp)
            ss = ""
            For i As Integer = 1 To spaces
                ss = ss & " "
            Next
            SW.Write(ss)
        End Sub
        ''' <summary>
        ''' Maps a GUI pair of IV codes to one solver code. When iv2 is 0 the result is iv1 + 1,
        ''' e.g. (1,0) gives 2. (0,1) gives 12, (0,2) gives 13, and iv1 = 1 with any nonzero iv2
        ''' gives 23. Other iv1 values give iv1 + 1, e.g. (2,1) gives 3. iv1 = 0 with an iv2 other
        ''' than 0, 1 or 2 falls out of the Select and returns 0.
        ''' </summary>
        Private Function getSolverTabFunDimFromGUIivs(ByVal iv1 As Byte _
                                    , ByVal iv2 As Byte) As Byte
            If iv2 = 0 Then
                Return iv1 + 1
            Else
                Select Case iv1
                    Case 0
                        If iv2 = 1 Then
                            Return 12
                        ElseIf iv2 = 2 Then
                            Return 13
                        End If
                    Case 1
                        Return 23
                    Case Else
                        Return iv1 + 1
                End Select
            End If
        End Function

        ''' <summary>
        ''' Per-kind ID counters that start at 0.
        ''' </summary>
        Private IDfb As Integer = 0
        Private IDep As Integer = 0
        Private IDcap As Integer = 0
        Private IDres As Integer = 0
        Private IDtblInst As Integer = 0
        Private IDsens As Integer = 0
        Private IDfbTC As Integer = 0
        Private IDepTC As Integer = 0
        Private IDhx As Integer = 0
        ''' <summary>
        ''' Increments IDfb before assigning it, so flowbar IDs run 1, 2, 3 in the order flowbars
        ''' are added.
        ''' </summary>
        Public Sub addBernoulliFlowbar(ByVal fb As inpFlowBar)
            IDfb = IDfb + 1
            fb.FB_ID = IDfb
            lstFlowBars.Add(fb)
        End Sub
        ''' <summary>
        ''' For each GUI part, its input sub-parts keyed by integer.
        ''' </summary>
        Public dicPrtSubParts As New Dictionary(Of Part, Dictionary(Of Integer, inpPart))
        Public dicMdlParts As New Dictionary(Of Integer, inpPart)


        ''' <summary>
        ''' Registers the network's middle end point. An inpEP goes to lstEPs and anything else goes
        ''' to lstTCEPs, where CType requires it to be an inpInletOutletTC. EP_ID is set to Count +
        ''' 1 before the Add, so it equals the point's 1-based position in its list. All the
        ''' network's flow connection points are then appended to the point's lstCpts, after any
        ''' points already there.
        ''' </summary>
        Public Sub addMidPt(ByVal ep As inpEP_Base, ByVal net As inpFlowCnxNetwork)
            If TypeOf (ep) Is inpEP Then
                ep.EP_ID = lstEPs.Count + 1
                lstEPs.Add(CType(ep, inpEP))
            Else
                ep.EP_ID = lstTCEPs.Count + 1
                lstTCEPs.Add(CType(ep, inpInletOutletTC))
            End If
            net.midPt = ep
            For Each Cnx As FlowCnxPt In net.lstFlowCnxPts
                net.midPt.lstCpts.Add(Cnx)
            Next
        End Sub
        Private lstCnxsToCheck As New Stack(Of Cnx)
        Private lstFluidNetsToCheck As New Stack(Of inpFluidNetwork)

        ''' <summary>
        ''' Creates inpVar with a back-reference to this instance; Input_Expressions reads
        ''' inpVar.dTimeVariableEvaluated, so this must exist before that section is written.
        ''' </summary>
        Public Sub New()
            inpVar = New clsInput.InpVariation(Me)
        End Sub

    End Class

End Module

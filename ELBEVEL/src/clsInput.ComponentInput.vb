' Writes sections of a tab- and column-formatted solver input file from the class's part lists:
' the thermal component table (TC flowbars and heat exchangers), heat exchanger flow paths,
' capacitance nodes, resistances, fluids, ordinary EPs and TC EPs. Each routine appends its
' header, its rows and a closing rule of "=" characters to the StreamWriter it is given. Problems
' found while writing go to lstErrors or lstWarns, and the row is still written. Some routines
' change the objects they write (IDs, resistances, fluid type, the fluid list). Input_TCEPs
' numbers fluids by position in lstFluids, which Input_Fluid can add to, so the fluid list must be
' settled before TC EPs are written. Option Strict Off is relied on for the implicit narrowing
' casts from inpPart and the string-to-number arithmetic below.
Option Strict Off

Partial Public Module GlbRun

    Partial Public Class clsInput

#Region "input file functions"

#Region "ThermoFlo Input File"

#Region "Components"

        ''' <summary>
        ''' Writes one row per TC flowbar and per heat exchanger. Both kinds share one numbering
        ''' space and table, so they are merged into one list and ordered by InpPartComparer before
        ''' writing.
        ''' </summary>
        Private Sub Input_TCFlowBars(ByRef SW As IO.StreamWriter)

            SW.WriteLine("TC Components:")
            SW.WriteLine()
            SW.WriteLine("No" & vbTab & "Type" & vbTab & "Mode" & vbTab & "# Props" & vbTab & "Props" & vbTab & "# Inlets" & vbTab & "Inlet EPs" & vbTab & "# Outlets" & vbTab & "Outlet EPs" & vbTab & "ThermoFlo_FB_Key")
            SW.WriteLine("----  ----  -------  ------  -----  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------")

            ' The comparer decides the row order for both part kinds together, so any change to
            ' its ordering changes the order of the whole table.
            Dim comp As InpPartComparer
            Dim mode As Integer
            Dim lstAll As New List(Of inpPart)
            For Each pObj As inpFlowbarTC In lstTCFlowbars
                lstAll.Add(pObj)
            Next
            For Each pObj As inpHeatExchanger In lstHeatExchangers
                lstAll.Add(pObj)
            Next

            comp = New InpPartComparer
            lstAll.Sort(comp)

            ' lstNoFluids feeds the loop warnings at the end of this routine.
            Dim lstNoFluids As New List(Of Integer)
            ' Heat exchanger rows do not use mode; their Mode column carries HX_ID instead.
            mode = 1
            For Each inpPart As inpPart In lstAll
                If TypeOf inpPart Is inpFlowbarTC Then
                    Dim pObj As inpFlowbarTC = inpPart
                    ' "-dynamic-" stands in for the key when the input object has no backing part,
                    ' as in every other table of this file.
                    Dim sThermoFBKey As String = "-dynamic-"
                    If Not pObj.prt Is Nothing Then
                        sThermoFBKey = pObj.prt.GlobalKey
                    End If

                    ' Changes the stored object, so later readers of EFlo_FB_ID see "NA" instead
                    ' of "0"; the value itself is not written in this row.
                    If pObj.EFlo_FB_ID = "0" Then pObj.EFlo_FB_ID = "NA"
                    mode = pObj.GetMode()
                    Input_String_TabAfter(SW, pObj.FB_ID)
                    Input_String_TabAfter(SW, pObj.prtTypeID)
                    Input_String_TabAfter(SW, mode)

                    ' The prop count is written first so the reader knows how many "id,value"
                    ' pairs follow in the Props column.
                    Dim cProps As Integer = pObj.dicProps.Count
                    Input_String_TabAfter(SW, cProps)
                    For Each p As KeyValuePair(Of inpFlowbarTC.PropEnum, String) In pObj.dicProps
                        Dim iProp As Integer
                        ' Getting the name of the key and parsing it back yields the enum member,
                        ' and CInt gives its numeric value; a key with no named member makes
                        ' GetName return Nothing and Parse throw.
                        iProp = CInt([Enum].Parse(GetType(inpFlowbarTC.PropEnum), [Enum].GetName(GetType(inpFlowbarTC.PropEnum), p.Key)))
                        Input_String_TabAfter(SW, iProp & "," & p.Value & " ", True)
                    Next
                    ' The empty entry after the pairs ends the Props column, including when a part
                    ' has no props and only the count 0 was written.
                    Input_String_TabAfter(SW, "")

                    'Write Inlet EPs
                    Input_String_TabAfter(SW, "1")
                    ' A TC flowbar always has exactly one inlet and one outlet EP, so the counts
                    ' are the literal "1".
                    Input_String_TabAfter(SW, pObj.Inlet.EP_ID)

                    'Write Outlet EPs
                    Input_String_TabAfter(SW, "1")
                    Input_String_TabAfter(SW, pObj.Outlet.EP_ID)
                    Input_String_TabAfter(SW, sThermoFBKey, True)
                    SW.WriteLine()
                ElseIf TypeOf inpPart Is inpHeatExchanger Then
                    ' Heat exchangers carry the same prop enum type as TC flowbars, so their props
                    ' are encoded with inpFlowbarTC.PropEnum.
                    Dim pObj As inpHeatExchanger = inpPart
                    Dim sThermoFBKey As String = "-dynamic-"
                    If Not pObj.prt Is Nothing Then
                        sThermoFBKey = pObj.prt.GlobalKey
                    End If


                    Input_String_TabAfter(SW, pObj.FB_ID)
                    Input_String_TabAfter(SW, pObj.prtTypeID)
                    Input_String_TabAfter(SW, pObj.HX_ID)

                    Dim cProps As Integer = pObj.dicProps.Count
                    Input_String_TabAfter(SW, cProps)
                    For Each p As KeyValuePair(Of inpFlowbarTC.PropEnum, String) In pObj.dicProps
                        Dim iProp As Integer
                        iProp = CInt([Enum].Parse(GetType(inpFlowbarTC.PropEnum), [Enum].GetName(GetType(inpFlowbarTC.PropEnum), p.Key)))
                        Input_String_TabAfter(SW, iProp & "," & p.Value & " ", True)
                    Next
                    Input_String_TabAfter(SW, "")

                    'Write Inlet EPs
                    Input_String_TabAfter(SW, "2")
                    Input_String_TabAfter(SW, pObj.Inlet1.EP_ID & " ", True)
                    Input_String_TabAfter(SW, pObj.Inlet2.EP_ID)

                    'Write Outlet EPs
                    Input_String_TabAfter(SW, "2")
                    Input_String_TabAfter(SW, pObj.Outlet1.EP_ID & " ", True)
                    Input_String_TabAfter(SW, pObj.Outlet2.EP_ID)
                    Input_String_TabAfter(SW, sThermoFBKey, True)
                    SW.WriteLine()
                End If


            Next

            ' Emits one warning per loop number in lstNoFluids.
            For Each lnFN As Integer In lstNoFluids
                lstWarns.Add(New clsInput.PartMsg("Fluid not set in loop < " & lnFN & " >. Please set the fluid of the loop (right click on a port or connection node of the loop and click 'Set Loop Fluid')"))
            Next

            SW.WriteLine("=========================")

        End Sub

        ''' <summary>
        ''' Writes one row per heat exchanger describing its two flow paths; each path is tagged by
        ''' the kind of flowbar that carries it, and the matching flowbar's ID is written beside the
        ''' tag.
        ''' </summary>
        Private Sub Input_HeatExchangers(ByRef SW As IO.StreamWriter)

            SW.WriteLine("Heat Exchangers:")
            SW.WriteLine()
            SW.WriteLine("No" & vbTab & "Type1" & vbTab & "Type2" & vbTab & "FP1_Thermo" & vbTab & "FP1_Type" & vbTab & "FP1_PartID" & vbTab & "FP2_Thermo" & vbTab & "FP2_Type" & vbTab & "FP2_PartID" & vbTab & "ThermoFlo_FB_Key")
            SW.WriteLine("----  ----  -------  ------  -----  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------")

            Dim fpID1 As Integer
            Dim fpID2 As Integer
            Dim fpTypeID1 As String
            Dim fpTypeID2 As String
            Dim sThermoFBKey As String
            For Each pObj As inpHeatExchanger In lstHeatExchangers
                ' The defaults are reset on each pass so no value leaks from the previous
                ' exchanger; both branches below overwrite them anyway.
                fpID1 = 0
                fpID2 = 0
                fpTypeID1 = "1"
                fpTypeID2 = "1"
                sThermoFBKey = "-dynamic-"
                If Not pObj.prt Is Nothing Then
                    sThermoFBKey = pObj.prt.GlobalKey
                End If

                ' Path kind code: "2" means a thermal (TC) flowbar and the ID comes from inpTCFB,
                ' "1" means a regular flowbar and the ID comes from inpRegFB. Example: a thermo
                ' path on TC flowbar 7 writes 2, its type, 7.
                If pObj.flowPath1.isThermo Then
                    fpID1 = pObj.flowPath1.inpTCFB.FB_ID
                    fpTypeID1 = "2"
                Else
                    fpID1 = pObj.flowPath1.inpRegFB.FB_ID
                    fpTypeID1 = "1"
                End If

                If pObj.flowPath2.isThermo Then
                    fpID2 = pObj.flowPath2.inpTCFB.FB_ID
                    fpTypeID2 = "2"
                Else
                    fpID2 = pObj.flowPath2.inpRegFB.FB_ID
                    fpTypeID2 = "1"
                End If

                Input_String_TabAfter(SW, pObj.HX_ID)
                Input_String_TabAfter(SW, pObj.HX_Type_ID_1)
                Input_String_TabAfter(SW, pObj.HX_Type_ID_2)

                Input_String_TabAfter(SW, fpTypeID1)
                Input_String_TabAfter(SW, pObj.FlowPathType1)
                Input_String_TabAfter(SW, fpID1)

                Input_String_TabAfter(SW, fpTypeID2)
                Input_String_TabAfter(SW, pObj.flowPathType2)
                Input_String_TabAfter(SW, fpID2)

                Input_String_TabAfter(SW, sThermoFBKey, True)
                SW.WriteLine()
            Next
            SW.WriteLine("==========================================")

        End Sub

#End Region

#Region "Enviros"

        ''' <summary>
        ''' Writes the count IDcap and then a fixed-width row per capacitance whose type is CapNode;
        ''' other types in lstCaps are skipped, so IDcap is taken as the number of rows the table
        ''' holds.
        ''' </summary>
        Private Sub Input_CapacitanceNodes(ByRef SW As IO.StreamWriter)
            'Capacitance Nodes
            SW.WriteLine()
            SW.WriteLine("No of Capacitance Nodes")
            SW.WriteLine("----------")
            SW.WriteLine(IDcap)
            ' With a count of zero only the count and the closing rule are written; the column
            ' header is omitted.
            If IDcap > 0 Then
                SW.WriteLine()
                SW.WriteLine(" No      Mass        Specific Heat    Temperature     SWT       Qin         ADFlo Key")
                SW.WriteLine("---- --------------  --------------  --------------  -----  --------------  ---------------")
                For Each pObj As inpCapacitance In lstCaps

                    If (pObj.Type = inpResTypeEnum.CapNode) Then
                        ' Column widths (6, 16, 16, 16, 7, 16, 17) line up with the dashed header
                        ' above; changing one width means changing the header to match.
                        Input_String(SW, pObj.Cap_ID, 6)
                        Input_String(SW, pObj.Mass, 16)
                        Input_String(SW, pObj.Specific_Heat, 16)
                        Input_String(SW, pObj.Temperature, 16)
                        Input_String(SW, pObj.Fixed_Temperature, 7)
                        Input_String(SW, pObj.Heat_Energy_In, 16)
                        Dim key As String = "-dynamic-"
                        If Not pObj.prt Is Nothing Then
                            key = pObj.prt.GlobalKey
                        End If
                        Input_String(SW, key, 17)
                        SW.WriteLine()
                    End If
                Next
            End If

            SW.WriteLine("================================================================================================================================================")
        End Sub

#End Region

#Region "Connections"

        ''' <summary>
        ''' Writes resistances with those not touching a flowbar first and flowbar resistances
        ''' after, numbering rows from 1 in that order, after a summary of both counts and the total
        ''' flowbar node count.
        ''' </summary>
        Private Sub Input_Resistances(ByRef SW As IO.StreamWriter)

            ' Count the number of resistances that are not connected to a flowbar
            Dim lst As New List(Of inpResistance)
            Dim i As Integer = 0
            Dim nFbRes As Integer = 0
            Dim nNodes As Integer = 0
            For Each pres As inpResistance In lstResists
                ' Flowbar resistances are appended in source order, while the others are inserted
                ' at the front and so end up in reverse source order. Example: R1 (plain), R2
                ' (flowbar, 3 nodes), R3 (plain) gives rows R3, R1, R2 and a summary of 2, 1, 3.
                If pres.Type1 = inpResTypeEnum.Flowbar OrElse pres.Type2 = inpResTypeEnum.Flowbar Then
                    lst.Add(pres)
                    nFbRes += 1

                    ' When both ends are flowbars only the first end's node count is added to
                    ' nNodes.
                    If pres.Type1 = inpResTypeEnum.Flowbar Then
                        nNodes = nNodes + pres.ID1_FbNd
                    Else
                        nNodes = nNodes + pres.ID2_FbNd
                    End If

                Else
                    lst.Insert(0, pres)
                    i += 1
                End If
            Next

            SW.WriteLine()
            SW.WriteLine("# non-FB Resists  # FB Resists     #FB Nodes")
            SW.WriteLine("----------------  -------------  -------------")
            ' Fields are separated by fixed runs of spaces rather than widths, so the reader must
            ' parse this line by whitespace.
            SW.WriteLine(i & "         " & nFbRes & "       " & nNodes)

            Dim j As Integer = 0
            ' The table's presence is keyed on lstResists, which holds the same entries as lst, so
            ' both give the same count.
            If (lstResists.Count > 0) Then
                SW.WriteLine()
                SW.WriteLine(" No   Resistance     Type    ID1    ID2   Type    ID1    ID2")
                SW.WriteLine("---- --------------  -----  -----  -----  -----  -----  -----")
                For Each pObj As inpResistance In lst

                    ' Row numbers come from the reordered position, not from any ID stored on the
                    ' resistance.
                    j += 1
                    Input_String(SW, j, 6)
                    ' The check is only applied when the text parses as a number; a non-numeric
                    ' resistance is written unchanged.
                    If GlbUtility.Util.IsNumber(pObj.Resistance) AndAlso GlbUtility.Util.ConvertStringToSingle(pObj.Resistance) = 0.0F Then
                        'DEADLOCK
                        '   fluid properties use flow resistance to locate neighbor EPs
                        '   part approximations use the flow reistance for computing flow rate BUT
                        '       data source part flow rate computation uses neigbor EP flow variable for heat rate
                        '       data consumer part uses the heat rate of the connected EP to approximate flow rate thru part
                        '   see GlbConnections.clsResist.AddFwdPart and clsPartApprox.Solve
                        pObj.Resistance = "1e-99"
                    End If
                    ' The replacement above is stored on the object itself, so anything reading
                    ' Resistance after this sees "1e-99".
                    Input_String(SW, pObj.Resistance, 16)
                    Input_String(SW, pObj.Type1, 7)
                    Input_String(SW, pObj.ID1_Obj, 7)
                    Input_String(SW, pObj.ID1_FbNd, 7)
                    Input_String(SW, pObj.Type2, 7)
                    Input_String(SW, pObj.ID2_Obj, 7)
                    Input_String(SW, pObj.ID2_FbNd, 7)
                    SW.WriteLine()

                Next
            End If

            SW.WriteLine("================================================================================================================================================")

        End Sub

#End Region

#Region "Fluid"

        ''' <summary>
        ''' Writes the NIST data path, a summary line and one block per fluid. A fluid is written as
        ''' a property table (tabular, non-thermo model) or as a reference to a fluid file or a user
        ''' mixture, and missing files are reported as errors.
        ''' </summary>
        Private Sub Input_Fluid(ByRef SW As IO.StreamWriter)

            Dim MAX_NREF As Integer

            SW.WriteLine("<< Fluid Properties >>")

            Dim strNistPath As String = GetFluidsPath() & "nist"
            ' The path is quoted so that spaces in the folder survive parsing.
            SW.WriteLine(Chr(34) & strNistPath & Chr(34)) 'Removed model section. Always want w2k nist file.
            ' When no fluid has been collected but the setup defines some, one is added so the
            ' file always names at least one fluid: the model's default fluid if it is in the
            ' setup list, otherwise the first setup fluid.
            If lstFluids.Count = 0 AndAlso iSetup.fluids.Count > 0 Then
                If Util.ObjectExistsInList(CMod.modelVariables.DefaultFluid, iSetup.fluids) Then
                    Dim fl As GlbFluid.Fluid = Util.getObjectFromList(CMod.modelVariables.DefaultFluid, iSetup.fluids)
                    lstFluids.Add(fl)
                Else
                    lstFluids.Add(iSetup.fluids(0))
                End If
            End If

            ' Maximum number of temperature lines announced in the summary, here 26.
            MAX_NREF = 2 * 13

            Dim IsThermo As Boolean = CMod.IsModelThermo
            Dim nUserMix As Integer = 0
            For Each objFluid As GlbFluid.Fluid In lstFluids
                ' User mixtures are counted before the writing loop, which writes them with model
                ' "1" but leaves fluidType "3" on the fluid.
                If objFluid.fluidType = "3" Then
                    nUserMix += 1
                End If
            Next
            ' The mixture count must be written before any fluid block, which is why it is
            ' computed in a separate pass over the same list.
            SW.WriteLine("No of Fluids    Max No Temp Lines   Number of User Mixtures")
            SW.WriteLine("------------    -----------------   -----------------------")
            SW.WriteLine(lstFluids.Count & "                   " & MAX_NREF & "         " & nUserMix)

            Dim cnt As Integer = 0
            Dim j As Integer
            ' cnt is the 1-based fluid ID, matching the position index that Input_TCEPs computes
            ' from lstFluids.
            For Each objFluid As GlbFluid.Fluid In lstFluids
                cnt = cnt + 1
                SW.WriteLine()
                SW.WriteLine("Fluid ID    Model        Fluid Name")
                SW.WriteLine("--------    ----------  -----------")
                ' Tabular fluids are only written inline when the model is not thermal; in a
                ' thermal model every fluid takes the file or mixture branch.
                If (Not objFluid.isFile AndAlso Not IsThermo) Then
                    SW.WriteLine(cnt & "             1           " & objFluid.name)
                    SW.WriteLine()
                    SW.WriteLine("No of Temp Lines   Gas Constant")
                    SW.WriteLine("----------------   ------------")
                    ' The line count equals the number of property rows, so the loop below writes
                    ' exactly that many rows.
                    SW.WriteLine(objFluid.fluidProps.Count & "                 " & objFluid.getGasConst)
                    SW.WriteLine("  T (Kelvin)         Rho              Cp              Cv              K              Visc            Beta     ")
                    SW.WriteLine("--------------  --------------  --------------  --------------  --------------  --------------  --------------")
                    For j = 0 To objFluid.fluidProps.Count - 1

                        ' Stored temperatures are Celsius; for example 20 is written as 293.15.
                        Input_Double(SW, objFluid.getTemp(j) + 273.15, 16) 'Converted to Kelvin
                        Input_Double(SW, objFluid.getRho(j), 16)
                        Input_Double(SW, objFluid.getCp(j), 16) 'Static and Total Cp are hard wired to the same value.
                        Input_Double(SW, objFluid.getCv(j), 16)
                        Input_Double(SW, objFluid.getK(j), 16)
                        Input_Double(SW, objFluid.getMu(j), 16)
                        Input_Double(SW, objFluid.getBeta(j), 16)
                        SW.WriteLine()
                    Next
                Else
                    ' This default is stored on the fluid, so it stays "2" after the file is
                    ' written.
                    If objFluid.fluidType = "" Then
                        'Default fluid type to CEA Input
                        objFluid.fluidType = "2"
                    End If
                    If objFluid.fluidType = "3" Then
                        'Handle User Mixtures distinctly
                        ' Text between double quotes alternates percent and fluid name, and empty
                        ' pieces are dropped. Any text left between the quotes counts as a token
                        ' too.
                        Dim lst As String() = objFluid.name.Split(New Char() {Chr(34)}, StringSplitOptions.RemoveEmptyEntries)
                        ' Tokens pair up as percent then name, so the fluid count is half the
                        ' token count. Example: a name of "50""Water""50""Air" splits into four
                        ' tokens, giving 2 fluids, each written with fraction 0.5.
                        Dim nf As Integer = lst.Length * 0.5
                        SW.WriteLine(cnt & "             1           MIXTURE")
                        SW.WriteLine(nf & " = Number of Fluids")
                        For i As Integer = 0 To nf - 1
                            ' The percent token is converted implicitly to a number and scaled to
                            ' a fraction, e.g. "25" becomes 0.25.
                            Dim pct As Double = lst(i * 2) * 0.01
                            Dim fn As String = lst(i * 2 + 1)
                            SW.WriteLine(pct & " " & Chr(34) & fn & Chr(34))
                        Next
                    Else
                        ' Surrounding quotes are stripped so the text can be used as a path.
                        Dim fName As String = objFluid.name.Trim(Chr(34))
                        ' Type "2" is checked as a full path; other types are reduced to a file
                        ' name and searched for under the NIST folder.
                        If objFluid.fluidType = "2" Then
                            If Not IO.File.Exists(fName) Then
                                'GoverningEquations Wasn't getting run. And the input file never get written.
                                'Add an error in the consistency check....
                                lstErrors.Add(New PartMsg("Fluid File Missing: Fluid File < " & objFluid.name & " > does not exist. Please place this file in the correct location or reset the fluid to a fluid on your computer."))
                            End If
                        Else
                            'Determine fluid type or mixture
                            fName = Util.getNameFromFileName(fName, True)
                            ' Names ending in .MIX (any case) are looked up only under the
                            ' mixtures subfolder of the NIST path; all other names are looked up
                            ' anywhere beneath the NIST path.
                            If fName.ToUpper.EndsWith(".MIX") Then
                                'grab mixture fluid from mixtures database
                                Dim strMixPath As String = strNistPath & "\mixtures"
                                Dim sAry As String() = IO.Directory.GetFiles(strMixPath, fName, IO.SearchOption.AllDirectories)
                                ' A missing file only adds an error; the fluid line below is still
                                ' written with the name as given.
                                If sAry.Length < 1 Then
                                    lstErrors.Add(New PartMsg("Fluid File Missing: Fluid File < " & objFluid.name & " > does not exist. Please place this file in the correct location or reset the fluid to a fluid on your computer."))
                                End If
                            Else
                                Dim sAry As String() = IO.Directory.GetFiles(strNistPath, fName, IO.SearchOption.AllDirectories)
                                If sAry.Length < 1 Then
                                    lstErrors.Add(New PartMsg("Fluid File Missing: Fluid File < " & objFluid.name & " > does not exist. Please place this file in the correct location or reset the fluid to a fluid on your computer."))
                                End If
                            End If
                        End If
                        ' The fluid type code doubles as the model number on this line, and the
                        ' name written is the trimmed or reduced one, not the stored name.
                        SW.WriteLine(cnt & "             " & objFluid.fluidType & "           " & Chr(34) & fName & Chr(34))
                    End If
                End If
            Next
            SW.WriteLine("================================================================================================================================================")

        End Sub

#End Region

#Region "EPs"

        ''' <summary>
        ''' Writes one fixed-width row per EP in lstEPs, in list order, with the part key or
        ''' "-dynamic-" last.
        ''' </summary>
        Private Sub Input_EPs(ByRef SW As IO.StreamWriter)
            SW.WriteLine("EP Variables:")
            SW.WriteLine()
            SW.WriteLine("No      Type    SWT       Tamb           SWU           Uamb            SWP            Pamb        Flow Resistance  Thermal Resist   ADFlo EP Key")
            SW.WriteLine("----  -------   ---  ---------------   -------    --------------    --------     ---------------  ---------------  ---------------  ---------------")

            For Each pObj As inpEP In lstEPs

                ' Each width matches the column spacing of the dashed header; keep both in step
                ' when editing.
                Input_String(SW, pObj.EP_ID, 6)
                Input_String(SW, pObj.External, 10)
                Input_String(SW, pObj.Fixed_Temperature, 5)
                Input_String(SW, pObj.Temperature, 18)
                Input_String(SW, pObj.Fixed_Velocity, 11)
                Input_String(SW, pObj.Velocity, 18)
                Input_String(SW, pObj.Fixed_Pressure, 13)
                Input_String(SW, pObj.Pressure, 17)
                Input_String(SW, pObj.Flow_Resistance, 17)
                Input_String(SW, pObj.Thermal_Resistance, 17)

                Dim key As String = "-dynamic-"
                If Not pObj.prt Is Nothing Then
                    key = pObj.prt.GlobalKey
                End If
                Input_String(SW, key, 17)
                SW.WriteLine()

            Next
            SW.WriteLine("================================================================================================================================================")

        End Sub

        ''' <summary>
        ''' Writes one tab-separated row per TC EP giving its fluid index, loop number, the TC
        ''' flowbars it feeds and leaves, and its property pairs. It records each loop with no fluid
        ''' set once and warns about each of them at the end.
        ''' </summary>
        Private Sub Input_TCEPs(ByRef SW As IO.StreamWriter)

            SW.WriteLine("TC EP Variables:")
            SW.WriteLine()
            SW.WriteLine("No" & vbTab & "Type" & vbTab & "Fluid" & vbTab & "Loop" & vbTab & "In-Comp" & vbTab & "Out-Comp" & vbTab & "# Prop Pairs" & vbTab & "Prop Pairs (Type ID, Value)" & vbTab & "ADFlo Key")
            SW.WriteLine("----  -------   -----  ----  -------  --------  ------------------------------------------------------------------------")

            Dim lstNoFluids As New List(Of Integer)
            For Each pObj As inpInletOutletTC In lstTCEPs

                'determine if fluid
                Dim blnIsFluidSet As Boolean = False
                ' Fluid index and loop number default to 1 when no fluid network is found.
                Dim inxFluid As Integer = 1
                Dim lnFn As Integer = 0
                Dim cOut As Integer = 0
                Dim cIn As Integer = 0

                ' An EP matching a flowbar's inlet gets that flowbar as cIn, and one matching its
                ' outlet gets it as cOut; if several flowbars match, the last one seen wins, and 0
                ' means none.
                For Each part As inpPart In pObj.lstInpParts
                    If TypeOf part Is inpFlowbarTC Then
                        Dim fb As inpFlowbarTC = part
                        If pObj.EP_ID = fb.Inlet.EP_ID Then
                            cIn = fb.FB_ID
                        ElseIf pObj.EP_ID = fb.Outlet.EP_ID Then
                            cOut = fb.FB_ID
                        End If
                        fb = Nothing
                    End If
                Next

                lnFn = 1
                ' An EP backed by a part is resolved through its part's first flow connection
                ' point; otherwise a connection node uses its own first point. With neither, the
                ' defaults stand and the fluid counts as unset.
                If (Not pObj.prt Is Nothing) Then
                    Dim cnx As GlbConnections.FlowCnxPt = pObj.prt.lstFlowCnxPts(0)
                    Dim fn As inpFluidNetwork = dicCnxFluidNetwork.Item(cnx)
                    If Not fn Is Nothing Then
                        lnFn = fn.GetLoopID(Me)
                        If Not fn.fluid Is Nothing Then
                            ' The 1-based position of the network's fluid in lstFluids; a name not
                            ' found there gives IndexOf -1 and so an index of 0, while the fluid
                            ' is still counted as set.
                            inxFluid = lstFluids.IndexOf(Util.getObjectFromList(fn.fluid.name, lstFluids)) + 1
                            blnIsFluidSet = True
                        End If
                    End If
                ElseIf pObj.lstCpts.Count > 0 Then
                    'Connection node
                    Dim cnx As GlbConnections.FlowCnxPt = pObj.lstCpts(0)
                    Dim fn As inpFluidNetwork = dicCnxFluidNetwork.Item(cnx)
                    If Not fn Is Nothing Then
                        lnFn = fn.GetLoopID(Me)
                        If Not fn.fluid Is Nothing Then
                            inxFluid = lstFluids.IndexOf(Util.getObjectFromList(fn.fluid.name, lstFluids)) + 1
                            blnIsFluidSet = True
                        End If
                    End If
                End If
                ' Each unset loop number is recorded once, so a loop with many EPs yields a single
                ' warning.
                If Not blnIsFluidSet AndAlso Not lstNoFluids.Contains(lnFn) Then
                    lstNoFluids.Add(lnFn)
                End If

                Input_String_TabAfter(SW, pObj.EP_ID)
                Input_String_TabAfter(SW, pObj.External)
                Input_String_TabAfter(SW, inxFluid)
                Input_String_TabAfter(SW, lnFn)
                Input_String_TabAfter(SW, cOut)
                Input_String_TabAfter(SW, cIn)

                Dim cProps As Integer = pObj.dicProps.Count
                Input_String_TabAfter(SW, cProps)
                ' Props are encoded as "id,value" pairs exactly as in the TC component table, here
                ' with the inlet/outlet enum.
                For Each p As KeyValuePair(Of inpInletOutletTC.PropEnum, String) In pObj.dicProps
                    Dim iProp As Integer
                    iProp = CInt([Enum].Parse(GetType(inpInletOutletTC.PropEnum), [Enum].GetName(GetType(inpInletOutletTC.PropEnum), p.Key)))
                    Input_String_TabAfter(SW, iProp & "," & p.Value & " ", True)
                Next
                Input_String_TabAfter(SW, "")

                Dim key As String = "-dynamic-"
                If Not pObj.prt Is Nothing Then
                    key = pObj.prt.GlobalKey
                End If
                ' The key is written fixed-width as the last field, without a following tab entry.
                Input_String(SW, key, 17)

                SW.WriteLine()

            Next

            For Each lnFN As Integer In lstNoFluids
                lstWarns.Add(New clsInput.PartMsg("Fluid not set in loop < " & lnFN & " >. Please set the fluid of the loop (right click on a port or connection node of the loop and click 'Set Loop Fluid')"))
            Next

            SW.WriteLine("=========================")

        End Sub
#End Region

#End Region

#End Region

    End Class


End Module

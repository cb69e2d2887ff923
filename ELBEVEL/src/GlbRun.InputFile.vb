' Builds the solver's text input file for one load case and the small side files the solver reads.
' Create_Input_File gathers the deep parts once and extracts ElectroFlo models into per-part
' folders under a "_Run" folder. It then runs the network and loop checks, prepares variation
' variables and part solver properties, and writes each section to one ASCII stream in a fixed
' order. State is shared through the class's lists and dictionaries: lstEFloMods, lstFlowBars,
' lstEPs, lstFluids, dicCnxFluidNetwork, lstErrors and dicTableInstances. Model extraction must
' come before writing, because the model section and the flow bar rows read the model IDs assigned
' during extraction. Create_FName separately writes the file-name list that points the solver at
' these files.
Imports System.IO
Imports TESvb.WinForm.ELBEVELMdiForm
Imports System.Runtime.Serialization.Formatters.Binary
Imports WeifenLuo.WinFormsUI.Docking

Imports System.Xml.Serialization
Imports ELBEVEL.GlbConnections
Imports ELBEVEL.GlbParts

Partial Public Module GlbRun

    Partial Public Class clsInput



        'these variables list all the explicit variables used in the tables/functions and do not contain implicit loadcase variables


        Public Sub ReplaceArgsOfFinalTableInstsWTblSolverNames()
            ' Each final table instance has its IVstr rewritten. When the rewrite changes the
            ' string, the instance is moved to the group in dicTableInstances keyed by its new
            ' name.
            Dim lstFinalInsts As List(Of inpTableInst) = getListOfFinalTableInstances()
            For Each tblInst As inpTableInst In lstFinalInsts
                ' "0" marks an instance not attached to a part. The default is overwritten at once
                ' by the instance's own key.
                Dim prtGlbKey As String = "0"

                prtGlbKey = tblInst.prtGlbKey

                Dim oldTblInstNameForDic As String
                Dim newTblInstNameForDic As String

                Dim prt As Part = Nothing
                Dim pPrtGlbKey As String = ""

                ' The part lookup happens only for a non-"0" key. Otherwise prt stays Nothing and
                ' is passed as such to the replacement call.
                If prtGlbKey <> "0" Then

                    prt = CMod.getPartWGlobalKey(prtGlbKey)      'this will mostly be null except for tblinst attached to parts or flowbar

                    If prt.parentPart IsNot Nothing Then
                        pPrtGlbKey = prt.parentPart.GlobalKey

                    End If
                End If

                Dim _IVstr = tblInst.IVstr
                ' The untouched copy is compared with _IVstr afterwards to detect whether the
                ' replacement changed anything.
                Dim oldIVstr = tblInst.IVstr

                ' Replacement runs only when the string contains the TBLPRE prefix, so strings
                ' without table references keep their text and skip the rekeying below.
                If _IVstr.Contains(TBLPRE) Then
                    ReplaceWithTableInstsSolverName(_IVstr, False, prt)
                End If

                '10/15/2014 -------
                oldTblInstNameForDic = inpTableInst.getTableInstNameForDict(tblInst, tblInst.IVstr)
                ' IVstr is overwritten only after the old dictionary name has been computed from
                ' the original string, so the instance's current group can still be found below.
                tblInst.IVstr = _IVstr
                If oldIVstr <> _IVstr Then
                    'this means that a T# variable name was actually replaced in the table with something else like 1 or another T#
                    'so old key and new key have a different number. So need to remove the current dictionary and place it in a new one.
                    newTblInstNameForDic = inpTableInst.getTableInstNameForDict(tblInst, _IVstr)

                    ' Inner dictionaries are keyed by part global key. In both branches the
                    ' instance leaves its old group and the old group is dropped once empty. The
                    ' only difference is whether the target group has to be created first.
                    If Not Util.DicHas(Me.dicTableInstances, newTblInstNameForDic) Then
                        'create a new dictionary with just this one entry and add to dicTableInstances
                        'remove this instance from the old TIName dictionary
                        Dim oldTIDic As Dictionary(Of String, inpTableInst) = Util.DicGet(Me.dicTableInstances, oldTblInstNameForDic)

                        ' If no group exists under the old name, nothing is moved for this
                        ' instance.
                        If oldTIDic IsNot Nothing Then
                            Dim newTIDic As New Dictionary(Of String, inpTableInst)
                            oldTIDic.Remove(prtGlbKey)

                            ' Example: the old group holds keys "0" and "P1". Moving "P1" leaves
                            ' {"0"} under the old name, which stays, and creates {"P1"} under the
                            ' new name.
                            newTIDic.Add(prtGlbKey, tblInst)
                            If oldTIDic.Keys.Count = 0 Then
                                Util.DicRemove(Me.dicTableInstances, oldTblInstNameForDic)
                            End If
                            Util.DicAdd(Me.dicTableInstances, newTblInstNameForDic, newTIDic)
                        End If
                    Else
                        'add this instance to that dictionary
                        Dim newDic As Dictionary(Of String, inpTableInst) = Util.DicGet(Me.dicTableInstances, newTblInstNameForDic)
                        Dim oldTIDic As Dictionary(Of String, inpTableInst) = Util.DicGet(Me.dicTableInstances, oldTblInstNameForDic)
                        oldTIDic.Remove(prtGlbKey)
                        ' Dictionary.Add throws if the target group already holds an entry for
                        ' this part key.
                        newDic.Add(prtGlbKey, tblInst)
                        ' Emptied groups are removed so that dicTableInstances keeps no name with
                        ' zero instances.
                        If oldTIDic.Keys.Count = 0 Then
                            Util.DicRemove(Me.dicTableInstances, oldTblInstNameForDic)
                        End If
                    End If

                End If

            Next
        End Sub

        ''' <summary>
        ''' Parts are scanned for ElectroFlo info first, so that no "_Run" folder is created when
        ''' none of the parts carries a model.
        ''' </summary>
        Public Sub CreateInputFilesForEFloModels(parts As List(Of Part), inpFileName As String)

            Dim EFloModelsExist As Boolean = False

            For Each prt As Part In parts
                With prt.DP_Type
                    If .electrofloInfo IsNot Nothing Then
                        EFloModelsExist = True
                        Exit For
                    End If
                End With
            Next
            If EFloModelsExist = False Then Exit Sub
            Dim filePath As String = Util.getFilePathAndNameFromFileName(inpFileName)

            ' The run folder sits beside the input file and is named from it with a "_Run" suffix.
            Dim eFloFolderName As String = filePath & "_Run"

            If System.IO.Directory.Exists(eFloFolderName) = False Then
                System.IO.Directory.CreateDirectory(eFloFolderName)
            End If

            ' IDs start at 1 and rise in part order. These are the IDs written in the ElectroFlo
            ' models section and referenced by flow bars through their parent part.
            Dim eFloModID As Integer = 1
            For Each prt As Part In parts
                With prt.DP_Type
                    If .electrofloInfo IsNot Nothing Then
                        Dim prtFolderName As String = prt.GlobalKey
                        ' Dots in the global key become underscores, e.g. key "3.1" gives folder
                        ' "3_1".
                        prtFolderName = prtFolderName.Replace(".", "_")

                        Dim prtFolderPath = eFloFolderName & "\" & prtFolderName

                        If System.IO.Directory.Exists(prtFolderPath) = False Then
                            System.IO.Directory.CreateDirectory(prtFolderPath)
                        End If

                        Dim modelName As String = Util.getNameFromFileName(.electrofloInfo.electrofloFileName, False)
                        'we have to extract the .eflo file from the ELBEVEL file in the prtFolderName. 
                        Dim fullModelFilePath As String = prtFolderPath & "\" & modelName & ".inp"

                        ' The record keeps the folder path with a trailing backslash and the model
                        ' name without extension. It is added to lstEFloMods and attached to the
                        ' part so that Input_FlowBars can find its ID through a bar's parent part.
                        Dim eFloMod = New inpEFloModel
                        eFloMod.folderPath = prtFolderPath & "\"
                        eFloMod.name = modelName
                        eFloMod.ID = eFloModID
                        eFloModID += 1

                        Me.lstEFloMods.Add(eFloMod)
                        prt.inpEFloMod = eFloMod

                        ' The archive entry name is the part type's id made file-safe plus
                        ' ".eflo". It is extracted from the current model file into "<model
                        ' name>.inp" inside the part folder.
                        Dim modelFileName As String = Util.GetSafeFileName(.id) & ".eflo"
                        Util.OpenEFloModelInpFileFromADZip(CMod.fileName, modelFileName, fullModelFilePath)
                    End If
                End With
            Next

        End Sub

        Public Sub Create_Input_File(ByVal fileName As String, ByVal lc As LoadCase, ByVal restart As Boolean)
            ' The output file is created or truncated before any check runs. If a later step
            ' throws, the Finally block still flushes and closes whatever was written up to that
            ' point.
            Dim FS As New FileStream(fileName, IO.FileMode.Create, IO.FileAccess.Write)
            Dim SW As New StreamWriter(FS, System.Text.Encoding.ASCII)
            Try

                ' Messages from earlier runs are cleared, so the catch block's count of lstErrors
                ' reflects only this build.
                lstWarns.Clear()
                lstErrors.Clear()

                ' The deep part list is built once and reused by model extraction, the part-count
                ' limit, the open-port check and the clearing of user properties.
                Dim dpl As List(Of Part) = CMod.getDeepParts(True)
                CreateInputFilesForEFloModels(dpl, fileName)

                ' Without a licence the part count is capped: 50 deep parts pass, 51 throw. The
                ' catch block then rethrows the message with its stack trace.
                If Util.isNotLicensed() Then
                    If dpl.Count > 50 Then
                        Throw New Exception("Unable to run more than " & 50 & " parts in the free version. Please upgrade to the premium version.")
                    End If
                End If

                GlbModel.Model.checkForOpenFlowPorts(Me, dpl)

                CMod.checkForBadCnxNodeConnections()

                For Each prt As Part In dpl
                    prt.ClearDicUserProps()
                Next
                ' Fluid networks and the EP and flow bar lists must exist before the two loop
                ' checks below, which depend on them.
                SetFluidNetworks()

                SetLstOfEPsAndFlowBars_NetworkMethod()

                '12/30/2013
                'CHECK THAT ALL LOOPS WHICH ARE PURELY NORMAL FLOW LOOPS SET PRESSURE SOMEWHERE IN THE LOOP
                'we have to do this after setting ep and flowbar list because the whole method of creating EP and Flowbar from cnx nodes is complicated
                Try
                    ' Any exception from this check is swallowed, so input creation carries on to
                    ' the next check.
                    checkPressureSetInLoops()
                Catch ex As Exception
                    'We will omit the error message right now
                    'just let the solver error come up when IO starts to check for 
                    'proper settings of model and void in inpfile
                End Try

                Try
                    ' Exceptions here are swallowed in the same way as the pressure-loop check
                    ' above.
                    CheckThermoAndRegularCombinedLoops()
                Catch ex As Exception
                    'We will omit the error message right now
                    'just let the solver error come up when IO starts to check for 
                    'proper settings of model and void in inpfile
                End Try

                ' The load case is set on the model for the following steps and reset to Nothing
                ' in Finally, whether or not writing succeeds.
                CMod.currentLoadCase = lc
                SetLstOfThermalConnections()


                inpVar = New InpVariation(Me)
                ' A new variation object is built on each run, and the expression counter is set
                ' to 1 before any expressions are prepared.
                DynaSolverExpression.setIntID(1)

                Util.DoCmd("Creating Input File...Setting Table/Function Information", False)

                ' Variation variables are prepared for this load case before the variable ordering
                ' and the part solver properties that depend on them.
                inpVar.PrepareVariationVariables(lc)

                SetInpVariationVariables()
                SetOrderedVarList_new()

                SetSolverPropertiesOfParts_new()

                AddSensorsToInp()
                CreateInpLinkToExternalNodes()

                'calls the userDefined Parts >> Endpointstuff
                checkUserDefinedEndpoints()


                Util.DoCmd("Creating Input File...Writing Data to File", False)

                ' Sections are written in a fixed sequence: model header, ElectroFlo models, flow
                ' bars, fluids, EPs, nodes, resistances, links, then the variation sections and
                ' finally the thermodynamic cycle. Input_FlowBars also adds an error to lstErrors
                ' for each loop with no fluid.
                Input_Model(SW, restart)
                Input_ElectroFloModels(SW)
                Input_FlowBars(SW)
                Input_Fluid(SW)
                Input_EPs(SW)
                Input_CapacitanceNodes(SW)

                Input_Resistances(SW)
                Input_LinkToExternalNode(SW)

                Input_Variables(SW)      'the Lc variables will never have an index
                Input_Expressions(SW)    'this has to include each variable index variation in the expression itself
                Input_TableInsts(SW)
                Input_Tables(SW)
                Input_Sensors(SW)        'must occur after variables have been written so no probeIV string is incorrect...sensorIV string always have constant probeIVs...only expressions have multiple variation

                Input_Thermodynamic(SW)

                ' The external-input list is written beside the input file as InVars.dat.
                Dim filePath As String = Util.getFilePathFromFileName(fileName) & "\InVars.dat"
                Create_InputVarsFile(filePath)

            Catch ex As Exception
                Dim userErrorText As String = ""
                ' When user errors were logged, a prefix warns that the exception may come from
                ' them. The original message and stack trace are folded into the new exception.
                If Me.lstErrors.Count > 0 Then
                    userErrorText = "There were user errors encountered during the creation of the input file. Please correct the errors that come up after this message. The error below may be caused by the user error." & vbCrLf & vbCrLf
                End If
                Throw New Exception(userErrorText & ex.Message & vbCrLf & vbCrLf & ex.StackTrace)

            Finally
                ' Finally runs on success and on failure, so the load case is always cleared and
                ' the streams closed.
                CMod.currentLoadCase = Nothing
                SW.Flush()
                SW.Close()
                FS.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Each External_Input expression becomes a "name value" line. For example, an expression X
        ''' whose evaluated text is 2.5 gives "X 2.5".
        ''' </summary>
        Public Sub Create_InputVarsFile(ByVal filePath As String)
            Dim exps As List(Of GlbVariation.Expression) = Me.lstGlobalExpressions
            Dim externalVarReinitString As String = ""
            For Each Exp As GlbVariation.Expression In exps
                If Exp.expType = GlbVariation.ExpressionInfo.ExpressionType.External_Input Then
                    externalVarReinitString &= Exp.name & " " & Exp.tempEvalExp & vbNewLine
                End If
            Next
            ' The file is written only when at least one such expression exists, so with none an
            ' existing InVars.dat is left as it was.
            If externalVarReinitString <> "" Then
                System.IO.File.WriteAllText(filePath, externalVarReinitString)
            End If

        End Sub

        ''' <summary>
        ''' Writes FNS_FName.dat in the application data folder and returns the OUT file name. The
        ''' file holds eight quoted lines: the run directory, "./", the INP, LOG, OUT, sensor and
        ''' RST names, and the ElectroFlo directory.
        ''' </summary>
        Public Shared Function Create_FName(ByVal inpFileName As String, ByVal EFloDir As String, Optional ByVal restartFileName As String = "") As String
            'this should create a fname file in the Startup data directory on the c drive
            'for fortran to use for defining the I/O names and also the location of the modelfiles
            Dim fPath As String = GlbUtility.GetAppDataPath() & "FNS_FName.dat"
            Dim fileName As String = Util.getFilePathFromFileName(inpFileName)

            ' FileMode.Create overwrites the previous FName file on every call.
            Dim FS As New FileStream(fPath, IO.FileMode.Create)
            Dim SW As New StreamWriter(FS, System.Text.Encoding.ASCII)
            Try

            Dim fileNameWOExt As String = Util.getNameFromFileName(inpFileName, False)
            ' The sensor name has no directory part, so File.Exists and File.Delete resolve it
            ' against the current working directory.
            Dim sensorFile As String = fileNameWOExt & ".sensor.xls"
            If File.Exists(sensorFile) Then File.Delete(sensorFile)
            Dim rstFile As String = fileName & "\" & fileNameWOExt & ".RST"

            ' With no restart file given, the previous run's OUT file is copied over the RST file;
            ' otherwise the given file is copied. If the source is missing, no copy is made and
            ' any older RST stays.
            If restartFileName = "" Then
                Dim outFile As String = fileName & "\" & fileNameWOExt & ".OUT"
                If File.Exists(outFile) Then
                    File.Copy(outFile, rstFile, True)
                End If
            Else            'the restart file is the file name passed in
                If File.Exists(restartFileName) Then
                    File.Copy(restartFileName, rstFile, True)
                End If
            End If


            ' Each entry is wrapped in single quotes. The first is the input's directory with a
            ' trailing backslash.
            SW.WriteLine("'" & fileName & "\'")
            SW.WriteLine("'./'")
            SW.WriteLine("'" & fileNameWOExt & ".INP'")
            SW.WriteLine("'" & fileNameWOExt & ".LOG'")
            SW.WriteLine("'" & fileNameWOExt & ".OUT'")
            SW.WriteLine("'" & sensorFile & "'")
            SW.WriteLine("'" & fileNameWOExt & ".RST'")
            SW.WriteLine("'" & EFloDir & "'")

            SW.Flush()
            Finally
            SW.Close()
            FS.Close()
            End Try

            ' The result is set after the file is closed and is the input name without extension
            ' plus ".OUT".
            Create_FName = Util.getFileNameWOextFromFileName(inpFileName) & ".OUT"
        End Function

        ''' <summary>
        ''' Writes the global settings in 17-character columns in the order of the heading row. A
        ''' 0/1 restart flag follows as an extra column, and the bar and EP counts come after it.
        ''' </summary>
        Private Sub Input_Model(ByRef SW As IO.StreamWriter, restart As Boolean)
            SW.WriteLine("     Tref (C)          Uref             Pref            Gravity         Tolerance           Dtime          TolTRN            TEND        SWTRN   isStopFlow   StopFlowIters  DisplayDebug  FunDamping")
            SW.WriteLine("---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  -----    ----------   -------------  ------------  ------------")

            Dim ambTemp As Double
            With CMod.modelVariables
                ambTemp = .getAmbientSI()
                Input_Double(SW, ambTemp, 17)                                   'Tref
                Input_Double(SW, .VelocityRef, 17)                              'Uref
                Input_Double(SW, .PressureRef, 17)                              'Pref
                Input_Double(SW, .Gravity, 17)                                  'Gravity
                Input_Double(SW, .SolverEquationTolerance, 17)                  'Tolerance
                Input_Double(SW, .TimeStep, 17)                                 'Dtime
                Input_Double(SW, .SolverSimulationTolerance, 17)                'TolTRN
                Input_Double(SW, .TimeEnd, 17)                                  'TEND
                Input_String(SW, .IsTransient, 17)                              'SWTRN
                Input_String(SW, .IsStopFlow, 17)                               'isStopFlow
                Input_String(SW, .StopFlowIters, 17)                            'StopFlowIters
                Input_String(SW, .DisplayDebug, 17)                             'DisplayDebug
                Input_String(SW, .FunctionDamping, 17)                          'FunDamping
                ' bool01 turns the restart flag into a byte, which is written as the last value of
                ' the settings row.
                Dim _restart As Byte = bool01(restart, False)
                Input_String(SW, _restart, 17)                                  'restart

            End With

            SW.WriteLine()
            SW.WriteLine()
            SW.WriteLine("No. of Bars   No. of EPs")
            SW.WriteLine("-----------  ------------")
            ' The bar count is padded to 13 characters and the EP count ends the same line, so
            ' both sit under their two-column heading.
            Input_String(SW, Me.lstFlowBars.Count, 13)
            SW.WriteLine(Me.lstEPs.Count)
            SW.WriteLine("==========================================")
        End Sub

        ''' <summary>
        ''' Writes one tab-separated row per flow bar in heading order. The fluid and loop IDs come
        ''' from the fluid network of the first connection point of a related part.
        ''' </summary>
        Private Sub Input_FlowBars(ByRef SW As IO.StreamWriter)
            SW.WriteLine("Section 1: Flow Bar Input")
            SW.WriteLine("=========================")
            SW.WriteLine()
            SW.WriteLine("No" & ControlChars.Tab & "FLID" & ControlChars.Tab & "EP1" & ControlChars.Tab & "EP2" & ControlChars.Tab & "Nodes" & ControlChars.Tab & "K" & ControlChars.Tab & "Nusselt" & ControlChars.Tab & "Heat_In_Fluid" & ControlChars.Tab & "CrossSectArea" & ControlChars.Tab & "Rough_(Eps)" & ControlChars.Tab & "Wet_Perimeter" & ControlChars.Tab & "Height" & ControlChars.Tab & "Length" & ControlChars.Tab & "Mass" & ControlChars.Tab & "Specific_Heat" & ControlChars.Tab & "k" & ControlChars.Tab & "Temperature" & ControlChars.Tab & "Fixed_Temp" & ControlChars.Tab & "Heat_In_Solid" & ControlChars.Tab & "Calc_Wall_Frict" & ControlChars.Tab & "Solid_Area" & ControlChars.Tab & "Solid_Temp" & ControlChars.Tab & "Fix_Solid_Temp" & ControlChars.Tab & "Pressure_Change" & ControlChars.Tab & "Flow_Rate" & ControlChars.Tab & "Fixed_Flow_Rate" & ControlChars.Tab & "EFlo_FB_ID" & ControlChars.Tab & "EFlo_Couple_Type" & ControlChars.Tab & "EFlo_Mdl_ID" & ControlChars.Tab & "Loop_ID" & ControlChars.Tab & "ELBEVEL_FB_Key")
            SW.WriteLine("----  ----  -------  ------  -----  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------  ---------------")

            Dim unusedLoops As New List(Of Integer)

            For Each fb As inpFlowBar In Me.lstFlowBars
                Dim fluidWasSet As Boolean = False
                Dim fluidTypeID As Integer = 1
                Dim loopID As Integer = 0
                Dim eFloMdlID As Integer = 0
                ' For a bar with no part of its own, EP1's part is tried first, then EP2's part,
                ' and EP2's network overrides EP1's when both have one. The EPs' first thermal
                ' connection points are tried only if neither gave a fluid.
                If fb.prt Is Nothing Then
                    If fb.EP1.prt IsNot Nothing Then
                        'if for some reason the fluid is not getting set, we set a warning

                        Dim fbCnx As GlbConnections.FlowCnxPt = fb.EP1.prt.lstFlowCnxPts(0)
                        Dim fbNetwork As inpFluidNetwork = Me.dicCnxFluidNetwork(fbCnx)
                        If fbNetwork IsNot Nothing Then

                            loopID = fbNetwork.GetLoopID(Me)
                            If fbNetwork.fluid IsNot Nothing Then
                                ' fluidTypeID is the 1-based position in lstFluids of the fluid
                                ' matched by name, e.g. the third fluid gives 3. It stays at the
                                ' default 1 when no fluid is found.
                                fluidTypeID = lstFluids.IndexOf(Util.getObjectFromList(fbNetwork.fluid.name, lstFluids)) + 1
                                fluidWasSet = True
                            End If
                        End If

                    End If
                    If fb.EP2.prt IsNot Nothing Then

                        Dim fbCnx As GlbConnections.FlowCnxPt = fb.EP2.prt.lstFlowCnxPts(0)
                        Dim fbNetwork As inpFluidNetwork = Me.dicCnxFluidNetwork(fbCnx)
                        If fbNetwork IsNot Nothing Then

                            loopID = fbNetwork.GetLoopID(Me)
                            If fbNetwork.fluid IsNot Nothing Then
                                fluidTypeID = lstFluids.IndexOf(Util.getObjectFromList(fbNetwork.fluid.name, lstFluids)) + 1
                                fluidWasSet = True
                            End If
                        End If
                    End If

                    ' The thermal-point fallback can still set loopID even when it finds no fluid.
                    If fluidWasSet = False Then
                        'we test if the thermal cnxpnts of the EP are parts with flow cnx...
                        'if they are then we need to get the fluid from their network 
                        'to update the fluidwasset flag to true...thermoliquid ids are not supposed
                        'to set the eflo fluid type id as thsi is done in the convert subs
                        If fb.EP1.lstCpts.Count > 0 Then
                            Dim cpt1 = fb.EP1.lstCpts(0)
                            Dim network1 As inpFluidNetwork = Me.dicCnxFluidNetwork(cpt1)

                            If network1 IsNot Nothing Then

                                loopID = network1.GetLoopID(Me)
                                If network1.fluid IsNot Nothing Then
                                    fluidTypeID = lstFluids.IndexOf(Util.getObjectFromList(network1.fluid.name, lstFluids)) + 1
                                    fluidWasSet = True
                                End If
                            End If
                        End If


                        If fluidWasSet = False AndAlso fb.EP2.lstCpts.Count > 0 Then
                            Dim cpt2 = fb.EP2.lstCpts(0)
                            Dim network2 As inpFluidNetwork = Me.dicCnxFluidNetwork(cpt2)
                            If network2 IsNot Nothing Then

                                loopID = network2.GetLoopID(Me)
                                If network2.fluid IsNot Nothing Then
                                    fluidTypeID = lstFluids.IndexOf(Util.getObjectFromList(network2.fluid.name, lstFluids)) + 1
                                    fluidWasSet = True
                                End If
                            End If
                        End If
                    End If


                Else

                    ' A bar with its own part takes its network from that part's first flow
                    ' connection point, and only when the part has one.
                    If fb.prt.lstFlowCnxPts.Count > 0 Then
                        Dim fbCnx As GlbConnections.FlowCnxPt = fb.prt.lstFlowCnxPts(0)
                        Dim fbNetwork As inpFluidNetwork = Me.dicCnxFluidNetwork(fbCnx)
                        If fbNetwork IsNot Nothing Then

                            loopID = fbNetwork.GetLoopID(Me)
                            If fbNetwork.fluid IsNot Nothing Then
                                fluidTypeID = lstFluids.IndexOf(Util.getObjectFromList(fbNetwork.fluid.name, lstFluids)) + 1
                                fluidWasSet = True
                            End If
                        End If
                    End If

                    ' eFloMdlID comes only from the parent part's ElectroFlo model and stays 0
                    ' when there is none.
                    If fb.prt.parentPart IsNot Nothing Then
                        If fb.prt.parentPart.inpEFloMod IsNot Nothing Then
                            eFloMdlID = fb.prt.parentPart.inpEFloMod.ID
                        End If
                    End If

                End If
                ' Each loop without a fluid is recorded once. After all rows are written, one
                ' error per such loop goes into lstErrors instead of stopping the write.
                If fluidWasSet = False Then       'LOOPID will always be populated...we need to prompt the user if the fluid is not set for the loop
                    If unusedLoops.Contains(loopID) = False Then unusedLoops.Add(loopID)                                'unused loopid tracks only those loops which don't have fluids set

                End If

                ' "-dynamic-" fills the last column for bars that have no part.
                Dim fbPrtGlbKey As String = "-dynamic-"
                If fb.prt IsNot Nothing Then
                    fbPrtGlbKey = fb.prt.GlobalKey
                End If

                ' An ElectroFlo bar ID of "0" is changed to "NA" on the bar object itself, so
                ' later readers of the bar also see "NA". It is written in single quotes.
                If fb.EFlo_FB_ID = "0" Then
                    fb.EFlo_FB_ID = "NA"
                End If


                Input_String_TabAfter(SW, fb.FB_ID, False)                             'ID
                Input_String_TabAfter(SW, fluidTypeID, False)                          'FluidID
                Input_String_TabAfter(SW, fb.EP1.EP_ID, False)                         'EP1
                Input_String_TabAfter(SW, fb.EP2.EP_ID, False)                         'EP2
                Input_String_TabAfter(SW, fb.Nodes, False)                             'Section Nodes
                Input_String_TabAfter(SW, fb.Loss_Coefficient_K, False)                'K
                Input_String_TabAfter(SW, fb.Nusselt, False)                           'Nusselt
                Input_String_TabAfter(SW, fb.Heat_In_Fluid, False)                     '?
                Input_String_TabAfter(SW, fb.Cross_Section_Area, False)                'Area
                Input_String_TabAfter(SW, fb.Roughness, False)                         'Roughness
                Input_String_TabAfter(SW, fb.Perimeter, False)                         'Wet parimeter
                Input_String_TabAfter(SW, fb.Height, False)                            'Height
                Input_String_TabAfter(SW, fb.Length, False)                            'Length
                Input_String_TabAfter(SW, fb.Mass, False)                              'Mass
                Input_String_TabAfter(SW, fb.Specific_Heat, False)                     'Specific heat
                Input_String_TabAfter(SW, fb.Thermal_Conductivity_k, False)            'gamma
                Input_String_TabAfter(SW, fb.Temperature_Fluid, False)                 'Flwbar T.bleed(fluid)
                Input_String_TabAfter(SW, fb.Fixed_Temperature_Fluid, False)           'Flwbar T.bleed(fluid)
                Input_String_TabAfter(SW, fb.Heat_In_Solid, False)                     'Heat in solid
                Input_String_TabAfter(SW, fb.Calc_Wall_Friction, False)                'Calculate the wall friction
                Input_String_TabAfter(SW, fb.Solid_Area, False)                        'Solid Area
                Input_String_TabAfter(SW, fb.Temperature_Solid, False)                 'Flwbar T.bleed(solid)
                Input_String_TabAfter(SW, fb.Fixed_Temperature_Solid, False)           'Flwbar T.bleed(solid)
                Input_String_TabAfter(SW, fb.Pressure_Change, False)                   'Pressure change across bar
                Input_String_TabAfter(SW, fb.Flow_Rate, False)                         'Flow rate
                Input_String_TabAfter(SW, fb.Fixed_Flow_Rate, False)                   'Flow rate
                Input_String_TabAfter(SW, "'" & fb.EFlo_FB_ID & "'", False)            'Eflo FB ID (mapping to a FB in the ElectroFlo Model)
                Input_String_TabAfter(SW, fb.EFlo_Couple_Type, False)                  'Eflo Couple Type
                Input_String_TabAfter(SW, eFloMdlID, False)                            'Eflo Model ID
                Input_String_TabAfter(SW, loopID, False)                               'Loop ID
                Input_String_TabAfter(SW, fbPrtGlbKey, True)
                SW.WriteLine()
            Next

            For Each loopNum In unusedLoops
                Dim msg As PartMsg = New PartMsg("Fluid not set in loop < " & loopNum & " >. Please set the fluid of the loop (right click on a port or connection node of the loop and click 'Set Loop Fluid')", Nothing)
                Me.lstErrors.Add(msg)
            Next

            SW.WriteLine("================================================================================================================================================")

        End Sub

        ''' <summary>
        ''' Writes the model count. Only when it is non-zero does it add one row per model with its
        ''' ID, its quoted folder path ending in a backslash, and its quoted name.
        ''' </summary>
        Private Sub Input_ElectroFloModels(ByRef SW As IO.StreamWriter)
            SW.WriteLine("ElectroFlo Models")
            SW.WriteLine()
            SW.WriteLine("Number of Models")
            SW.WriteLine("----------------")
            SW.WriteLine(Me.lstEFloMods.Count)

            If Me.lstEFloMods.Count > 0 Then
                SW.WriteLine()
                SW.WriteLine("ID " & vbTab & "Folder Path" & vbTab & "Model Name")
                SW.WriteLine("---" & vbTab & "-----------------" & vbTab & "-------------")
                For Each eFloMod In Me.lstEFloMods
                    SW.WriteLine(eFloMod.ID & vbTab & """" & eFloMod.folderPath & """" & vbTab & """" & eFloMod.name & """")
                Next
            End If

            SW.WriteLine("==========================================")

        End Sub

        ''' <summary>
        ''' The component count is the thermodynamic flow bars plus the heat exchangers, so
        ''' exchangers are counted in both the second and third columns. For example, 4 bars and 2
        ''' exchangers give 6 and 2.
        ''' </summary>
        Private Sub Input_Thermodynamic(ByRef SW As IO.StreamWriter)
            SW.WriteLine()
            SW.WriteLine("ThermoDynamic Cycle Variables")
            SW.WriteLine()
            SW.WriteLine("No. of EPs" + ControlChars.Tab + "No. of Components" + ControlChars.Tab + "# Heat Exchangers")
            SW.WriteLine("-----------" + ControlChars.Tab + "-----------------" + ControlChars.Tab + "-----------------")

            Dim NumEPs As Integer = Me.lstTCEPs.Count
            Dim NumComps As Integer = Me.lstTCFlowbars.Count + Me.lstHeatExchangers.Count
            Dim numHeatExch As Integer = Me.lstHeatExchangers.Count
            SW.WriteLine(NumEPs & vbTab & NumComps & vbTab & numHeatExch)

            SW.WriteLine()

            ' The detail sections follow in the same order as the counts: endpoints, flow bars,
            ' heat exchangers.
            Input_TCEPs(SW)               'inlets and outlets
            Input_TCFlowBars(SW)
            Input_HeatExchangers(SW)

        End Sub
    End Class
End Module

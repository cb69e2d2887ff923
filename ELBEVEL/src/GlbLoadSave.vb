Imports System.Xml.Serialization
Imports ELBEVEL.GlbDraw
Imports ELBEVEL.GlbDocks
Imports ELBEVEL.GlbConnections
Imports ELBEVEL.GlbUtility
Imports ELBEVEL.GlbUtility.Util
Imports ELBEVEL.GlbParts
Imports ELBEVEL.GlbApplication
Imports ELBEVEL.GlbModel
Imports ELBEVEL.GlbForms
Imports ELBEVEL.GlbUnit
Imports ELBEVEL.PartTypes
Imports ELBEVEL.ModZip
Imports ELBEVEL.GlbLoadSave

Public Module GlbLoadSave

    Public Const GLOBALS_FILENAME As String = "Globals.xml"
    Public Const FLUID_TYPE_NAME As String = "Fluid"
    Public Const SET_PRESSURE_TYPE_NAME As String = "SetPressureRef"
    Public Const SET_TEMPERATURE_TYPE_NAME As String = "SetTemperature"
    Public Const SET_INTERNAL_ENERGY_TYPE_NAME As String = "SetInternalEnergy"
    Public Const SET_ENTHALPY_TYPE_NAME As String = "SetEnthalpy"
    Public Const SET_ENTROPY_TYPE_NAME As String = "SetEntropy"
    Public Const SET_QUALITY_TYPE_NAME As String = "SetQuality"
    Public Const SET_MASS_FLOW_RATE_TYPE_NAME As String = "SetMassFlowRate"
    Public Const LINK_EXT_NODE_TYPE_NAME As String = "LinkToExternalNode"
    Public Const CONNECTION_NODE_NAME As String = "ConnectionNode"

    ''' <summary>
    ''' Serializes important global information whenever it is changed
    ''' Currently, this includes settings, units, fluids, and preferences
    ''' </summary>
    Public Sub SaveSetup()
        Dim globalsFile As String = GetDocumentsPath() + GLOBALS_FILENAME
        Dim writer As New Xml.Serialization.XmlSerializer(GetType(InterfaceSetup))
        Dim file As New System.IO.StreamWriter(globalsFile)
        writer.Serialize(file, iSetup)
        file.Close()
    End Sub

    ''' <summary>
    ''' Loads Globals upon startup
    ''' </summary>
    Public Sub LoadSetup()
        '' Get locations of globals
        Dim globalsFile As String = GetDocumentsPath() + GLOBALS_FILENAME

        '' Check if we need to make globals in My Documents
        '' (i.e. If new user)
        If Not IO.File.Exists(globalsFile) Then
            Dim globalsFile2 = GetADFloAppDataPath() + GLOBALS_FILENAME
            Dim isNewVersion As Boolean = False
            If Not IO.File.Exists(globalsFile2) Then
                '' If we're in here, then a new version has been downloaded or
                '' something weird has happed with Globals in ThermoFlo AppData folder
                '' i.e. it has been removed.
                '' Will use default library.  If user wants to restore settings and library, he/she
                '' will need to delete the Globals.xml though and restart the program
                IO.File.WriteAllText(globalsFile, My.Resources.Globals)
                isNewVersion = True
            Else
                '' If we're here, then Globals exists in ThermoFLo AppData of this version
                '' and the user is a new user and we need to copy over to his/her documents

                '' Get/Create My Documents Folder
                Dim sPath = GetDocumentsPath()
                '' Creates a directory for ADFLo if not existing
                If Not System.IO.Directory.Exists(sPath) Then
                    System.IO.Directory.CreateDirectory(sPath)
                End If

                '' Copy over default globals into documents
                IO.File.Copy(globalsFile2, globalsFile)
            End If
        End If


        '' Deserialize Global XML
        Dim reader As New Xml.Serialization.XmlSerializer(GetType(InterfaceSetup))
        Dim file As New System.IO.StreamReader(globalsFile)
        Try
            iSetup = DirectCast(reader.Deserialize(file), InterfaceSetup)
        Catch ex As System.Exception
            '' If globals file is corrupt
            '' Prompt if user wants to reset back to original Globals.
            file.Close()
            If Util.PrintWarn("Your Global library is corrupted. Would you like to use default?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                '' Reset Globals.xml back to original.
                IO.File.WriteAllText(globalsFile, My.Resources.Globals)
                file = New System.IO.StreamReader(globalsFile)
                iSetup = DirectCast(reader.Deserialize(file), InterfaceSetup)
            Else
                '' Don't reset, but reset settings (we'll only lose library and preferences, 
                '' but keep native user library (if any)).
                iSetup = New InterfaceSetup
            End If
        End Try
        file.Close()

        '' Load up units
        LoadUnits()

        '' This is done directly after loading as this was added to the gas constant
        '' later, so any old globals will need this added
        For Each flu As Fluid In iSetup.fluids
            '' If added to already existing globals, need to populate this
            If flu.unitGasConst Is Nothing Then
                flu.unitGasConst = iSetup.units.specificHeatUnits(0)
            End If
        Next

        '' Load Materials in fluent materials file
        iSetup.LoadMaterials()
    End Sub


    ''' <summary>
    ''' Clear Parts </summary>
    Public Sub ClearParts()
        '' Clear all part library information
        iSetup.ClearPartTypes()

        '' Clear the Panel
        If formSystemDisplay.pnlPartReps Is Nothing Then formSystemDisplay.InitializePanelPartReps()
        If formSystemDisplay.CtlRibbon1.AdFloTestRibbon1 Is Nothing Then Return
        formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.pgCat.Items.Clear()
        formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.rgCat.Items.Clear()
    End Sub

    ''' <summary>
    ''' When Download Parts is clicked, show the donwload parts control as a document.
    ''' </summary>
    ''' <param name="sender">Sender</param>
    ''' <param name="e">Label</param>
    Private Sub llblDownloadParts_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Try
            DockManager.ShowDockedCtl(New ctlDownloadParts(), "Download Parts", DockContentType.Other, Nothing)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub LoadPipesAndResistances(ByVal lstPTs As List(Of DynaComponentTypeProtoType))
        '' Manually add in Ideal Pipe
        Dim pipeGalCat As System.Windows.Controls.Ribbon.RibbonGalleryCategory = formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.pgCat
        Dim pipeGal As System.Windows.Controls.Ribbon.RibbonGallery = formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.pipeGal
        Dim resistGalCat As System.Windows.Controls.Ribbon.RibbonGalleryCategory = formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.rgCat
        Dim resistGal As System.Windows.Controls.Ribbon.RibbonGallery = formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.resGal

        pipeGalCat.Items.Add("Ideal")

        '' Add PT's to gallery
        For Each pt In lstPTs
            '' Pipes
            Try
                If TypeOf pt.grep Is Part.GraphicalFlow Then
                    pipeGalCat.Items.Add(pt)

                    '' Resistances
                ElseIf TypeOf pt.grep Is Part.GraphicalResist Then
                    resistGalCat.Items.Add(pt)
                End If
            Catch ex As Exception
                PrintErr(ex, False, "Part < " & pt.Name & " > not loaded. Please check file < " & pt.FileName & " >.")
            End Try
        Next

        '' Select 1st by default
        pipeGal.SelectedItem = pipeGalCat.Items(0)
        If resistGalCat.Items.Count = 0 Then resistGalCat.Items.Add("Default")
        resistGal.SelectedItem = resistGalCat.Items(0)
    End Sub

    ''' <summary>
    ''' Loads the parts library and makes sure the built-in part types exist
    ''' </summary>
    Public Sub LoadParts()
        '' Load all parts
        DoCmd("Loading Parts Library...", False)

        '' Store Modifying Part
        Dim modP As Part = GlbMain.ModifyingPart

        '' Initialize DPT's
        If formSystemDisplay.pnlPartReps Is Nothing Then formSystemDisplay.InitializePanelPartReps()
        If Not ObjectExistsInList(CONNECTION_NODE_NAME, iSetup.partTypes) Then iSetup.addPartType(getConnectionNodeDPTProto)

        '' Load Predefined Parts
        formSystemDisplay.pnlPartReps.ListView1.Items.Clear()
        formSystemDisplay.pnlPartReps.LoadLibraryParts()
        SetModifyingObject(modP)

        '' Move Part Types to List
        Dim lstPTs As New List(Of DynaComponentTypeProtoType)
        For Each dpt In iSetup.partTypes
            lstPTs.Add(dpt)
        Next

        '' Load Pipes and Resistances to CurrLib (the ribbon's galleries; its WPF types load only where it is hosted)
        If formSystemDisplay.CtlRibbon1.AdFloTestRibbon1 IsNot Nothing Then LoadPipesAndResistances(lstPTs)

        '' Make Sure that if the "Fluid" dpt isn't existing, then create it
        '' This will be the case before globals 2.0
        If Not ObjectExistsInList(FLUID_TYPE_NAME, iSetup.partTypes) Then iSetup.addPartType(getFluidDPTProto)

        '' Make Sure that if the "Set Pressure Reference" dpt isn't existing, then create it
        '' This will be the case before globals 2.0
        If Not ObjectExistsInList(SET_PRESSURE_TYPE_NAME, iSetup.partTypes) Then iSetup.addPartType(getPressureDPTProto)

        '' Make Sure that if the "Link to External Node" dpt isn't existing, then create it
        '' This will be the case before globals 3.0
        If Not ObjectExistsInList(LINK_EXT_NODE_TYPE_NAME, iSetup.partTypes) Then iSetup.addPartType(getLinkToExtNodeDPTProto)

        '' Make sure that the "Set Temperature" DPT is existing
        '' This will be the case for globals 2.0.7 and earlier
        If Not ObjectExistsInList(SET_TEMPERATURE_TYPE_NAME, iSetup.partTypes) Then iSetup.addPartType(getTemperatureDPTProto)

        '' Make sure that the "Set Internal Energy" DPT is existing
        '' This will be the case for globals 2.0.7 and earlier
        If Not ObjectExistsInList(SET_INTERNAL_ENERGY_TYPE_NAME, iSetup.partTypes) Then iSetup.addPartType(getInternalEnergyDPTProto)

        '' Make sure that the "Set Enthalpy" DPT is existing
        '' This will be the case for globals 2.0.7 and earlier
        If Not ObjectExistsInList(SET_ENTHALPY_TYPE_NAME, iSetup.partTypes) Then iSetup.addPartType(getEnthalpyDPTProto)

        '' Make sure that the "Set Entropy" DPT is existing
        '' This will be the case for globals 2.0.7 and earlier
        If Not ObjectExistsInList(SET_ENTROPY_TYPE_NAME, iSetup.partTypes) Then iSetup.addPartType(getEntropyDPTProto)

        '' Make sure that the "Set Quality" DPT is existing
        '' This will be the case for globals 2.0.7 and earlier
        If Not ObjectExistsInList(SET_QUALITY_TYPE_NAME, iSetup.partTypes) Then iSetup.addPartType(getQualityDPTProto)

        '' Make sure that the "Set Mass Flow Rate" DPT is existing
        '' This will be the case for globals 2.0.7 and earlier
        If Not ObjectExistsInList(SET_MASS_FLOW_RATE_TYPE_NAME, iSetup.partTypes) Then iSetup.addPartType(getMassFlowRateDPTProto)

        '' Make sure that there is a default Resistance set
        '' This will be the case for old globals
        If iSetup.defaultRes = "" Then
            For Each pt In iSetup.partTypes
                '' Set 1st Resistance Default
                If pt.prtType = PartTypeEnum.Resistance Then
                    iSetup.defaultRes = pt.id
                    Exit For
                End If
            Next
        End If

        DoCmd("Ready", False)
    End Sub

    ''' <summary>
    ''' Get the <see cref="DynaComponentTypeProtoType"/> for the Fluid DynaPartType
    ''' </summary>
    ''' <returns>The DPT Proto</returns>
    ''' <remarks>The DPT proto isn't actually saved in the globals file. 
    ''' The full DPT is created and then the "proto" is deduced from it.</remarks>
    Public Function getFluidDPTProto() As DynaComponentTypeProtoType
        Dim dct As New DynaComponentTypeProtoType
        '' Get information from Full Version
        dct.Name = FLUID_TYPE_NAME
        dct.id = FLUID_TYPE_NAME
        dct.prtType = PartTypeEnum.Fluid
        dct.grep = New Part.GraphicalIcon(40, 40)

        '' Return
        Return dct
    End Function

    ''' <summary>
    ''' Get the <see cref="DynaPartType"/> for the fluid selection.
    ''' </summary>
    ''' <returns>The Fluid Type</returns>
    Public Function getFluidDPT() As DynaPartType
        Dim fluidDPT As New DynaPartType(FLUID_TYPE_NAME, "", FLUID_TYPE_NAME, PartTypeEnum.Fluid)
        fluidDPT.id = FLUID_TYPE_NAME
        fluidDPT.graphicRep = New Part.GraphicalIcon(40, 40)
        fluidDPT.adsimForm = New ADSimFormProps
        fluidDPT.partVersion = Util.GetVersion()

        '' Add Fluid Dropdown Box
        If CMod.IsModelThermo() Then
            Dim tboxFluidName = New PartControl(GlbForms.ControlType.TextBox, FLUID_TYPE_NAME, FLUID_TYPE_NAME, False, "")
            fluidDPT.adsimForm.partControls.Add(tboxFluidName)
        Else
            Dim fluxFluidName As New PartControl(ControlType.ComboBox, FLUID_TYPE_NAME, FLUID_TYPE_NAME, False, "")
            For Each flu In iSetup.fluids
                fluxFluidName.adDrop.items.Add(New ADDropDownBox.CboItem(flu.name, flu.name))
            Next
            fluidDPT.adsimForm.partControls.Add(fluxFluidName)
        End If

        '' Fluid only has one port
        fluidDPT.lstPorts.Add(New Port(50, 50, fluidDPT.NextPortKey, False, 0, Port.PortInletOutlet.InletOutlet, Port.PortShape.Rectangular, "", False))

        '' Fluid solver properties (and corresponding User Properties)
        Dim name As New SolverProp(FLUID_TYPE_NAME, FLUID_TYPE_NAME, "")
        fluidDPT.solverProps.Add(name)

        Dim nameUsr = New UserProp(FLUID_TYPE_NAME, "", "", "Air")
        fluidDPT.userProps.Add(nameUsr)

        Dim [type] As New SolverProp("Type", "Type", "")
        fluidDPT.solverProps.Add([type])

        Dim typeUsr = New UserProp("Type", "", "", "2")
        fluidDPT.userProps.Add(typeUsr)

        Dim FNAme As New SolverProp("File_Name", "File_Name", "")
        fluidDPT.solverProps.Add(FNAme)

        Dim FNameUsr = New UserProp("File_Name", "", "", """user\Air.prp""")
        fluidDPT.userProps.Add(FNameUsr)

        Return fluidDPT
    End Function

    ''' <summary>
    ''' Get the <see cref="DynaComponentTypeProtoType"/> for the Set Reference Pressure DynaPartType
    ''' </summary>
    ''' <returns>The DPT Proto</returns>
    ''' <remarks>The DPT proto isn't actually saved in the globals file. 
    ''' The full DPT is created and then the "proto" is deduced from it.</remarks>
    Public Function getPressureDPTProto() As DynaComponentTypeProtoType
        Dim dct As New DynaComponentTypeProtoType
        '' Get information from Full Version
        dct.Name = SET_PRESSURE_TYPE_NAME
        dct.id = SET_PRESSURE_TYPE_NAME
        dct.prtType = PartTypeEnum.SetPressureRef
        dct.grep = New Part.GraphicalIcon(40, 40)

        '' Return
        Return dct
    End Function

    ''' <summary>
    ''' Get the DPT proto for the Set Temperature Type
    ''' </summary>
    ''' <returns>The DPT Proto</returns>
    ''' <remarks>The DPT proto isn't actually saved in the globals file. 
    ''' The full DPT is created and then the "proto" is deduced from it.</remarks>
    Public Function getTemperatureDPTProto() As DynaComponentTypeProtoType
        Dim dct As New DynaComponentTypeProtoType
        dct.Name = SET_TEMPERATURE_TYPE_NAME
        dct.id = SET_TEMPERATURE_TYPE_NAME
        dct.prtType = PartTypeEnum.SetTemperature
        dct.grep = New Part.GraphicalIcon(40, 40)

        Return dct
    End Function

    ''' <summary>
    ''' Get the DPT proto for the Set Internal Energy type
    ''' </summary>
    ''' <returns>The DPT Proto</returns>
    ''' <remarks>The DPT proto isn't actually saved in the globals file. 
    ''' The full DPT is created and then the "proto" is deduced from it.</remarks>
    Public Function getInternalEnergyDPTProto() As DynaComponentTypeProtoType
        Dim dct As New DynaComponentTypeProtoType
        dct.Name = SET_INTERNAL_ENERGY_TYPE_NAME
        dct.id = SET_INTERNAL_ENERGY_TYPE_NAME
        dct.prtType = PartTypeEnum.SetInteralEnergy
        dct.grep = New Part.GraphicalIcon(40, 40)

        Return dct
    End Function

    ''' <summary>
    ''' Get the DPT proto for the Set Enthalpy type
    ''' </summary>
    ''' <returns>The DPT Proto</returns>
    ''' <remarks>The DPT proto isn't actually saved in the globals file. 
    ''' The full DPT is created and then the "proto" is deduced from it.</remarks>
    Public Function getEnthalpyDPTProto() As DynaComponentTypeProtoType
        Dim dct As New DynaComponentTypeProtoType
        dct.Name = SET_ENTHALPY_TYPE_NAME
        dct.id = SET_ENTHALPY_TYPE_NAME
        dct.prtType = PartTypeEnum.SetEnthalpy
        dct.grep = New Part.GraphicalIcon(40, 40)

        Return dct
    End Function

    ''' <summary>
    ''' Get the DPT proto for the Set Entropy type
    ''' </summary>
    ''' <returns>The DPT Proto</returns>
    ''' <remarks>The DPT proto isn't actually saved in the globals file. 
    ''' The full DPT is created and then the "proto" is deduced from it.</remarks>
    Public Function getEntropyDPTProto() As DynaComponentTypeProtoType
        Dim dct As New DynaComponentTypeProtoType
        dct.Name = SET_ENTROPY_TYPE_NAME
        dct.id = SET_ENTROPY_TYPE_NAME
        dct.prtType = PartTypeEnum.SetEntropy
        dct.grep = New Part.GraphicalIcon(40, 40)

        Return dct
    End Function

    ''' <summary>
    ''' Get the DPT proto for the Set Quality Type
    ''' </summary>
    ''' <returns>The DPT Proto</returns>
    ''' <remarks>The DPT proto isn't actually saved in the globals file. 
    ''' The full DPT is created and then the "proto" is deduced from it.</remarks>
    Public Function getQualityDPTProto() As DynaComponentTypeProtoType
        Dim dct As New DynaComponentTypeProtoType
        dct.Name = SET_QUALITY_TYPE_NAME
        dct.id = SET_QUALITY_TYPE_NAME
        dct.prtType = PartTypeEnum.SetQuality
        dct.grep = New Part.GraphicalIcon(40, 40)

        Return dct
    End Function

    ''' <summary>
    ''' Get the DPT proto for the Mass Flow Rate part type
    ''' </summary>
    ''' <returns>The DPT Proto</returns>
    ''' <remarks>The DPT proto isn't actually saved in the globals file. 
    ''' The full DPT is created and then the "proto" is deduced from it.</remarks>
    Public Function getMassFlowRateDPTProto() As DynaComponentTypeProtoType
        Dim dct As New DynaComponentTypeProtoType
        dct.Name = SET_MASS_FLOW_RATE_TYPE_NAME
        dct.id = SET_MASS_FLOW_RATE_TYPE_NAME
        dct.prtType = PartTypeEnum.SetMassFlowRate
        dct.grep = New Part.GraphicalIcon(40, 40)

        Return dct
    End Function

    ''' <summary>
    ''' Get the DPT proto for the Connection Node type
    ''' </summary>
    ''' <returns>The DPT Proto</returns>
    ''' <remarks>The DPT proto isn't actually saved in the globals file. 
    ''' The full DPT is created and then the "proto" is deduced from it.</remarks>
    Public Function getConnectionNodeDPTProto() As DynaComponentTypeProtoType
        Dim dct As New DynaComponentTypeProtoType
        dct.Name = CONNECTION_NODE_NAME
        dct.id = CONNECTION_NODE_NAME
        dct.grep = New Part.GraphicalIcon(40, 40)

        '' Create List View Item (and need to add name in 2.0.3)
        Dim lviews() As String = {"Connection Node", "", "", "Ideal Connection Node for connecting multiple parts"}
        Dim lview As New System.Windows.Forms.ListViewItem(lviews, 0)
        lview.Name = CONNECTION_NODE_NAME
        dct.lviewItem = lview

        Return dct
    End Function

    Public Function getPressureDPT() As DynaPartType
        Dim dPT As New DynaPartType(SET_PRESSURE_TYPE_NAME, "", "Set Pressure", PartTypeEnum.SetPressureRef)
        dPT.id = SET_PRESSURE_TYPE_NAME
        dPT.graphicRep = New Part.GraphicalIcon(40, 40)
        dPT.adsimForm = New ADSimFormProps

        Dim tboxP = New PartControl(ControlType.TextBox, "Pressure", "Pressure", False, "")
        dPT.adsimForm.partControls.Add(tboxP)

        dPT.lstPorts.Add(New Port(50, 50, dPT.NextPortKey, False, 0, Port.PortInletOutlet.InletOutlet, Port.PortShape.Rectangular, "", False))

        '' Printed
        Dim press As New SolverProp("Pressure", "Pressure", "Pa")
        dPT.solverProps.Add(press)

        Dim pressUSr = New UserProp("Pressure", "Pressure", "psi", "0")
        dPT.userProps.Add(pressUSr)

        Return dPT
    End Function

    Public Function getTemperatureDPT() As DynaPartType
        Dim dPT As New DynaPartType(SET_TEMPERATURE_TYPE_NAME, "", "Set Temperature", PartTypeEnum.SetTemperature)
        dPT.id = SET_TEMPERATURE_TYPE_NAME
        dPT.graphicRep = New Part.GraphicalIcon(40, 40)
        dPT.adsimForm = New ADSimFormProps

        '' Use for now, slightly vague
        Dim tboxT = New PartControl(ControlType.TextBox, "Temperature", "Temperature", False, "")
        dPT.adsimForm.partControls.Add(tboxT)

        dPT.lstPorts.Add(New Port(50, 50, dPT.NextPortKey, False, 0, Port.PortInletOutlet.InletOutlet, Port.PortShape.Rectangular, "", False))

        '' Printed, slightly vague
        Dim tmp As New SolverProp("Temperature", "Temperature", "Celsius")
        dPT.solverProps.Add(tmp)

        Dim tmpUSr = New UserProp("Temperature", "Temperature", "Celsius", "0")
        dPT.userProps.Add(tmpUSr)

        Return dPT
    End Function

    Public Function getInternalEnergyDPT() As DynaPartType
        Dim dPT As New DynaPartType(SET_INTERNAL_ENERGY_TYPE_NAME, "", "Set Internal Energy", PartTypeEnum.SetInteralEnergy)
        dPT.id = SET_INTERNAL_ENERGY_TYPE_NAME
        dPT.graphicRep = New Part.GraphicalIcon(40, 40)
        dPT.adsimForm = New ADSimFormProps

        '' Use for now, slightly vague
        Dim tboxI = New PartControl(ControlType.TextBox, "Internal_Energy", "Internal Energy", False, "")
        dPT.adsimForm.partControls.Add(tboxI)

        dPT.lstPorts.Add(New Port(50, 50, dPT.NextPortKey, False, 0, Port.PortInletOutlet.InletOutlet, Port.PortShape.Rectangular, "", False))

        '' Printed, slightly vague
        Dim tmp As New SolverProp("Internal_Energy", "Internal_Energy", "J_per_kg")
        dPT.solverProps.Add(tmp)

        Dim tmpUSr = New UserProp("Internal_Energy", "energy_per_mass", "J_per_kg", "0")
        dPT.userProps.Add(tmpUSr)

        Return dPT
    End Function

    Public Function getEnthalpyDPT() As DynaPartType
        Dim dPT As New DynaPartType(SET_ENTHALPY_TYPE_NAME, "", "Set Enthalpy", PartTypeEnum.SetEnthalpy)
        dPT.id = SET_ENTHALPY_TYPE_NAME
        dPT.graphicRep = New Part.GraphicalIcon(40, 40)
        dPT.adsimForm = New ADSimFormProps

        '' Use for now, slightly vague
        Dim tboxh = New PartControl(ControlType.TextBox, "Enthalpy", "Enthalpy", False, "")
        dPT.adsimForm.partControls.Add(tboxh)

        dPT.lstPorts.Add(New Port(50, 50, dPT.NextPortKey, False, 0, Port.PortInletOutlet.InletOutlet, Port.PortShape.Rectangular, "", False))

        '' Printed, slightly vague
        Dim tmp As New SolverProp("Enthalpy", "Enthalpy", "J_per_kg")
        dPT.solverProps.Add(tmp)

        Dim tmpUSr = New UserProp("Enthalpy", "energy_per_mass", "J_per_kg", "0")
        dPT.userProps.Add(tmpUSr)

        Return dPT
    End Function

    Public Function getEntropyDPT() As DynaPartType
        Dim dPT As New DynaPartType(SET_ENTROPY_TYPE_NAME, "", "Set Entropy", PartTypeEnum.SetEntropy)
        dPT.id = SET_ENTROPY_TYPE_NAME
        dPT.graphicRep = New Part.GraphicalIcon(40, 40)
        dPT.adsimForm = New ADSimFormProps

        '' Use for now, slightly vague
        Dim tboxs = New PartControl(ControlType.TextBox, "Entropy", "Entropy", False, "")
        dPT.adsimForm.partControls.Add(tboxs)

        dPT.lstPorts.Add(New Port(50, 50, dPT.NextPortKey, False, 0, Port.PortInletOutlet.InletOutlet, Port.PortShape.Rectangular, "", False))

        '' Printed, slightly vague
        Dim tmp As New SolverProp("Entropy", "Entropy", "J_per_kg_C")
        dPT.solverProps.Add(tmp)

        Dim tmpUSr = New UserProp("Entropy", "specific_heat", "J_per_kg_C", "0")
        dPT.userProps.Add(tmpUSr)

        Return dPT
    End Function

    Public Function getQualityDPT() As DynaPartType
        Dim dPT As New DynaPartType(SET_QUALITY_TYPE_NAME, "", "Set Quality", PartTypeEnum.SetQuality)
        dPT.id = SET_QUALITY_TYPE_NAME
        dPT.graphicRep = New Part.GraphicalIcon(40, 40)
        dPT.adsimForm = New ADSimFormProps

        '' Use for now, slightly vague
        Dim tboxx = New PartControl(ControlType.TextBox, "Quality", "Quality", False, "")
        dPT.adsimForm.partControls.Add(tboxx)

        dPT.lstPorts.Add(New Port(50, 50, dPT.NextPortKey, False, 0, Port.PortInletOutlet.InletOutlet, Port.PortShape.Rectangular, "", False))

        '' Printed, slightly vague
        Dim tmp As New SolverProp("Quality", "Quality", "")
        dPT.solverProps.Add(tmp)

        Dim tmpUSr = New UserProp("Quality", "", "", "0")
        dPT.userProps.Add(tmpUSr)

        Return dPT
    End Function

    Public Function getMassFlowRateDPT() As DynaPartType
        Dim dPT As New DynaPartType(SET_MASS_FLOW_RATE_TYPE_NAME, "", "Set Mass Flow Rate", PartTypeEnum.SetMassFlowRate)
        dPT.id = SET_MASS_FLOW_RATE_TYPE_NAME
        dPT.graphicRep = New Part.GraphicalIcon(40, 40)
        dPT.adsimForm = New ADSimFormProps

        '' Use for now, slightly vague
        Dim tboxm = New PartControl(ControlType.TextBox, "Mass_Flow_Rate", "Mass Flow Rate", False, "")
        dPT.adsimForm.partControls.Add(tboxm)

        dPT.lstPorts.Add(New Port(50, 50, dPT.NextPortKey, False, 0, Port.PortInletOutlet.InletOutlet, Port.PortShape.Rectangular, "", False))

        '' Printed, slightly vague
        Dim tmp As New SolverProp("Mass_Flow_Rate", "Mass_Flow_Rate", "kg_per_s")
        dPT.solverProps.Add(tmp)

        Dim tmpUSr = New UserProp("Mass_Flow_Rate", "mass_flow_rate", "kg_per_s", "0")
        dPT.userProps.Add(tmpUSr)

        Return dPT
    End Function

    ''' <summary>
    ''' Get the <see cref="DynaComponentTypeProtoType"/> for the Link to External Node DynaPartType
    ''' </summary>
    ''' <returns>The DPT Proto</returns>
    ''' <remarks>The DPT proto isn't actually saved in the globals file. 
    ''' The full DPT is created and then the "proto" is deduced from it.</remarks>
    Public Function getLinkToExtNodeDPTProto() As DynaComponentTypeProtoType
        Dim dct As New DynaComponentTypeProtoType
        '' Get information from Full Version
        dct.Name = LINK_EXT_NODE_TYPE_NAME
        dct.id = LINK_EXT_NODE_TYPE_NAME
        dct.prtType = PartTypeEnum.LinkToExternalNode
        dct.grep = New Part.GraphicalIcon(40, 40)

        '' Return
        Return dct
    End Function

    ''' <summary>
    ''' Get the <see cref="DynaPartType"/> for this special part.
    ''' </summary>
    ''' <returns>The Part</returns>
    ''' <remarks>This is a temporary part, once part generation is better understood, we will
    ''' revert back to using a part derived from a component.</remarks>
    Public Function getLinkToExtNodeDPT() As DynaPartType
        Dim dPT As New DynaPartType(LINK_EXT_NODE_TYPE_NAME, "", "Link to External Node", PartTypeEnum.LinkToExternalNode)
        dPT.id = LINK_EXT_NODE_TYPE_NAME
        dPT.graphicRep = New Part.GraphicalIcon(40, 40)
        dPT.adsimForm = New ADSimFormProps

        '' Add the port
        dPT.lstPorts.Add(New Port(50, 50, dPT.NextPortKey, False, 0, Port.PortInletOutlet.InletOutlet, Port.PortShape.Rectangular, "", True))

        '' Create Part Controls
        Dim tboxName = New PartControl(ControlType.TextBox, "Name", "Name", False, "")
        Dim tboxh = New PartControl(ControlType.TextBox, "h_Multiplier", "h Multiplier", False, "")
        Dim tboxFNID = New PartControl(ControlType.TextBox, "Flowbar_Node_ID", "Flowbar Node ID", False, "")
        Dim tboxExtID = New PartControl(ControlType.TextBox, "External_ID", "External ID", False, "")

        '' Add them to the part
        dPT.adsimForm.partControls.Add(tboxName)
        dPT.adsimForm.partControls.Add(tboxh)
        dPT.adsimForm.partControls.Add(tboxFNID)
        dPT.adsimForm.partControls.Add(tboxExtID)

        '' Create Solver props
        Dim name As New SolverProp("Name", "Name", "")
        Dim h As New SolverProp("h_Multiplier", "h_Multiplier", "")
        Dim nodeID As New SolverProp("Flowbar_Node_ID", "Flowbar_Node_ID", "")
        Dim extID As New SolverProp("External_ID", "External_ID", "")

        '' Assign Solver Properties to DPT
        dPT.solverProps.Add(h)
        dPT.solverProps.Add(name)
        dPT.solverProps.Add(nodeID)
        dPT.solverProps.Add(extID)

        '' Create User Props (default values)
        Dim nameUsr = New UserProp("Name", "", "", "Link to External Node")
        Dim hUsr = New UserProp("h_Multiplier", "", "", "1")
        Dim nodeIDUsr = New UserProp("Flowbar_Node_ID", "", "", "0")
        Dim extIDUsr = New UserProp("External_ID", "", "", "1")

        '' Assign User Props (default values)
        dPT.userProps.Add(nameUsr)
        dPT.userProps.Add(hUsr)
        dPT.userProps.Add(nodeIDUsr)
        dPT.userProps.Add(extIDUsr)

        Return dPT
    End Function

    ''' <summary>
    ''' Gets a stream from a given file path. If Stream comes from zip, don't close yet
    ''' </summary>
    ''' <param name="filePath">The full file path</param>
    ''' <param name="zip">The zip object, must pass a <see cref="System.IO.Packaging.Package"/> by reference</param>
    ''' <returns>A stream or null (if error)</returns>
    ''' <remarks>The close function for zip packages will close the stream! 
    ''' Therefore, we must send the zip back to the caller so they can close the stream properly.</remarks>
    Public Function getStreamFromFile_ZipUnclosed(ByVal filePath As String, ByRef zip As System.IO.Packaging.Package) As IO.Stream
        Dim fstream As IO.Stream = Nothing
        If filePath.EndsWith("adfl") Then
            zip = System.IO.Packaging.Package.Open(filePath, System.IO.FileMode.Open, IO.FileAccess.Read)
            fstream = GetfromZip(zip, "model.aflo")
        ElseIf filePath.EndsWith("adpt") Then
            zip = System.IO.Packaging.Package.Open(filePath, System.IO.FileMode.Open, IO.FileAccess.Read)
            fstream = GetfromZip(zip, "part.aprt")
        Else
            fstream = New IO.FileStream(filePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        End If
        Return fstream
    End Function

    ''' <summary>
    ''' Determines the serial file type, then will close any zips/streams if applicable
    ''' </summary>
    ''' <param name="filePath">Full file path</param>
    ''' <returns>The <see cref="GlbLoadSave.EnumSerialFileType">EnumSerialFileType</see></returns>
    ''' <remarks>Will open and close file streams (and zips, if applicable)</remarks>
    Public Function getSerialFileType(ByVal filePath As String) As EnumSerialFileType
        Dim fstream As IO.Stream
        Dim zip As System.IO.Packaging.Package = Nothing
        fstream = getStreamFromFile_ZipUnclosed(filePath, zip)
        Try
            getSerialFileType = getSerialFileTypeFromStream(fstream)
        Finally
            fstream.Close()
            CloseZip(zip)
        End Try
    End Function

    Public Function getSerialFileTypeFromStream(ByVal fstream As IO.Stream) As EnumSerialFileType
        Dim settings As New Xml.XmlReaderSettings()
        settings.IgnoreComments = True
        Using reader As Xml.XmlReader = Xml.XmlReader.Create(fstream, settings)
            Do While reader.Read
                If reader.NodeType = Xml.XmlNodeType.Element Then
                    If reader.LocalName = "DynaPartType" Then
                        Return EnumSerialFileType.Component
                    ElseIf reader.LocalName = "Model" Then
                        Do While reader.Read
                            If reader.NodeType = Xml.XmlNodeType.Element AndAlso reader.LocalName = "modelVariables" Then
                                If reader("IsComponent") = "1" Then
                                    Return EnumSerialFileType.Complex
                                Else
                                    Return EnumSerialFileType.Model_Regular
                                End If
                            End If
                        Loop
                        Return EnumSerialFileType.Model_Regular
                    End If
                End If
            Loop
        End Using
        Return EnumSerialFileType.Err
    End Function

    Private Sub LoadUnits()
        CreateDefaultUnitsIfNeeded()
    End Sub

    Public Sub addCboItemsToCtls(ByVal lstCtls As List(Of PartControl))
        For Each ctl In lstCtls
            If ctl.controlType = ControlType.ComboBox Then
                Dim adDrop As ADDropDownBox = ctl.adDrop
                adDrop.getCbo.Items.Clear()
                For Each itm In adDrop.items
                    adDrop.addItem(itm)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Serializes a model object into the desired file
    ''' </summary>
    ''' <param name="filename">File name to serialize into</param>
    ''' <param name="mdl">Model object to serialize</param>
    Public Sub SerializeModel(ByVal filename As String, ByVal mdl As Model)
        Dim writer As New Xml.Serialization.XmlSerializer(GetType(Model))

        Dim file As New System.IO.StreamWriter(filename)
        Try
            writer.Serialize(file, mdl)
        Finally
            file.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes a model object given an input file and returns the Model
    ''' </summary>
    ''' <param name="filename">Input file name</param>
    ''' <returns>Model object</returns>
    Public Function DeserializeModel(ByVal filename As String) As Model
        If filename.EndsWith("adfl") Then Return DeserializeModelZip(filename, "model.aflo")
        If filename.EndsWith("adpt") Then Return DeserializeModelZip(filename, "part.aprt")

        '' Switch to Base Part so the
        '' correct CCtrls are show from CurrDCT when the Draw
        '' is loaded in the future.  The CCtrls are loaded based on
        '' currdct not CMod.
        Dim modP As Part = GlbMain.ModifyingPart

        Dim reader As New Xml.Serialization.XmlSerializer(GetType(Model))
        Dim file As New System.IO.StreamReader(filename)
        Dim mdl As Model = Nothing
        Try
            mdl = DirectCast(reader.Deserialize(file), Model)
        Finally
            file.Close()
        End Try

        '' Store Backup file path
        Dim filenameBackup As String = Util.getFileNameWOextFromFileName(filename)

        '' Change Filename to the zipped extension
        Dim newFilename As String = System.IO.Path.GetFileNameWithoutExtension(filename)
        Dim strZip As String = filenameBackup
        Dim PartType As ModZip.ZipPartEnum = ZipPartEnum.Part
        If filename.EndsWith(".aprt") Then
            strZip = strZip + ".adpt"
            PartType = ZipPartEnum.Part
        ElseIf filename.EndsWith(".aflo") OrElse filename.EndsWith(".xml") Then
            strZip = strZip + ".adfl"
            PartType = ZipPartEnum.Model
        End If
        mdl.fileName = strZip

        '' Zip
        Dim zip As System.IO.Packaging.Package = CreateZip(strZip)
        Add_ModFiletoZip(zip, filename, PartType)
        CloseZip(zip)

        '' Delete any old ".old"
        If IO.File.Exists(filenameBackup + ".old") Then
            IO.File.Delete(filenameBackup + ".old")
        End If

        '' Finally, rename the original file to ".old"
        My.Computer.FileSystem.RenameFile(filename, newFilename + ".old")


        '' Add Model Opened to application
        appInfo.AddOpenedModel(strZip)

        '' Switch back to original modifying part
        '' IMPORTANT!
        SetModifyingObject(modP)

        '' Finally, return the stream to the Model object
        Return mdl
    End Function

    ''' <summary>
    ''' Deserializes a model object given an input file and returns the Model
    ''' </summary>
    ''' <param name="filename">Input file name</param>
    ''' <returns>Model object</returns>
    Public Function DeserializeModelZip2(ByVal filename As String, ByVal ZipPart_ As String) As Model
        Dim zip As System.IO.Packaging.Package = System.IO.Packaging.Package.Open(filename, System.IO.FileMode.Open, IO.FileAccess.Read)
        Dim uri As New Uri(ZipPart_, UriKind.Relative)

        '' Switch to Base Part so the
        '' correct CCtrls are show from CurrDCT when the Draw
        '' is loaded in the future.  The CCtrls are loaded based on
        '' currdct not CMod.
        Dim modP As Part = GlbMain.ModifyingPart

        '' If uri part exists, then make stream and return
        If zip.PartExists(uri) Then
            Dim zipPart As System.IO.Packaging.PackagePart = zip.GetPart(uri)
            Dim fStream As IO.Stream = zipPart.GetStream
            Dim reader As New System.IO.StreamReader(fStream)
            Dim writer As New XmlSerializer(GetType(Model))
            Dim mdl As Model
            Try
                mdl = DirectCast(writer.Deserialize(reader), Model)
            Finally
                reader.Close()
                zip.Close()
            End Try
            SetModifyingObject(modP)
            Return mdl
        End If
        zip.Close()
        SetModifyingObject(modP)
        Return Nothing
    End Function

    ''' <summary>
    ''' Deserializes a model object given an input file and returns the Model
    ''' </summary>
    ''' <param name="filename">Input file name</param>
    ''' <returns>Model object</returns>
    ''' <remarks>Must set File Name of this Model in Open method</remarks>
    Public Function DeserializeModelZip(ByVal filename As String, ByVal ZipPart_ As String) As Model
        Dim zip As System.IO.Packaging.Package = System.IO.Packaging.Package.Open(filename, System.IO.FileMode.Open, IO.FileAccess.Read)

        '' Switch to Base Part so the
        '' correct CCtrls are show from CurrDCT when the Draw
        '' is loaded in the future.  The CCtrls are loaded based on
        '' currdct not CMod.
        Dim modP As Part = GlbMain.ModifyingPart
        Dim mdl As Model = Nothing
        Dim fstream As IO.Stream = Nothing
        Dim loadEx As Exception = Nothing

        '' Load Model
        Try
            fstream = GetfromZip(zip, ZipPart_)
            Dim reader As New System.IO.StreamReader(fstream)
            Dim writer As New XmlSerializer(GetType(Model))
            Try
                mdl = DirectCast(writer.Deserialize(reader), Model)
                '' Set FileName (denoting that the filename has been altered due to ZIP
                mdl.fileName = filename
            Finally
                reader.Close()
            End Try
        Catch ex As Exception
            loadEx = ex
        End Try

        '' Finish
        CloseZip(zip)

        '' Switch back to original modifying part
        '' IMPORTANT!
        SetModifyingObject(modP)

        '' Throw Expection if Model is Nothing
        If mdl Is Nothing Then
            Throw New Exception("Unable to open model", loadEx)
        End If

        '' Finally, Return Model
        Return mdl
    End Function

    '''<summary>
    '''This function saves the model,  it renames the old one to a backup, saves the new one, then deletes the backup. This enables to keep the old in the event of a power failure while saving. It is rather unlikely that the user would have a power fail while saving and unlikely that they will save in the middle of the simulating process. </summary>
    '''<remarks>
    '''dir:                   the directory for saving
    '''fname:                 the filename 
    '''FilePath:              the total directory with the filename appended to the dir  
    '''mdl:                   the model to be saved 
    ''' </remarks>
    Public Sub SaveModel(ByVal filename As String, ByVal mdl As Model)
        DoCmd("Saving...", False)
        mdl.PreSave()
        ''make sure that there is a suffix that tells what type of file it is 
        ''remove the suffix 
        Dim s As String
        Dim dir As String
        Dim strName As String = ELBEVEL.GlbUtility.Util.getNameFromFileName(filename, False)
        s = strName + ".backup"
        ''remove the prefix, if any 
        Dim fname As String = ELBEVEL.GlbUtility.Util.getNameFromFileName(filename, True)
        dir = ELBEVEL.GlbUtility.Util.getFilePathFromFileName(filename)
        ''add the two together 
        Dim FilePath As String
        FilePath = dir + "\" + s
        Dim goodSave As Boolean = False
        Try
            SerializeModel(FilePath, mdl)
            goodSave = True
        Catch ex As Exception
            goodSave = False
            MsgBox("We are very sorry, the model was unable to save. Please make sure you have permission to save to the location you have chosen and make sure that the file is not opened by another application (or hanging thread). If this is not the case, please make a backup of the '.cmod' file and re-open the application and try using the 'Open Recovery' function in the top left application menu and select the '.cmod' file with the same name as your model. Feel free to send us the '.cmod' file and we can help you if need.", MsgBoxStyle.Critical)
        End Try
        If goodSave Then
            '' Zip new file
            Try
                Dim zipFile As String = ""
                Dim PartType As ModZip.ZipPartEnum = ZipPartEnum.Part
                '' Correct file if needed

                If filename.EndsWith("adpt") Then
                    zipFile = filename
                    PartType = ZipPartEnum.Part
                ElseIf filename.EndsWith("adfl") Then
                    zipFile = filename
                    PartType = ZipPartEnum.Model
                ElseIf filename.EndsWith(".aprt") Then
                    zipFile = dir + "\" + strName + ".adpt"
                    PartType = ZipPartEnum.Part
                Else
                    zipFile = dir + "\" + strName + ".adfl"
                    PartType = ZipPartEnum.Model
                End If
                Dim zip As System.IO.Packaging.Package = CreateZip(zipFile)
                Add_ModFiletoZip(zip, FilePath, PartType)
                CloseZip(zip)
                IO.File.Delete(FilePath)
            Catch ex As Exception
                PrintErr(ex, False, "")
            End Try
            mdl.fileName = filename
            DoCmd("Saved", False)
            undo.savedSinceLastCmd = True
        Else
            DoCmd("Saving Failed. Make sure file is not open in another application, backup your '.cmod' file", True)
        End If
        mdl.PostSave()
    End Sub

    Public Function OpenRecoveryIfItShould(ByVal fileName As String) As Boolean
        Dim didOpen As Boolean = False
        Try
            Dim filepath = ELBEVEL.GlbUtility.Util.getFileNameWOextFromFileName(fileName)
            Dim filebackup = filepath + ".backup"
            Dim filecmod = filepath + ".cmod"
            If (IO.File.Exists(filebackup) AndAlso IO.File.Exists(filecmod)) Then
                Dim backupDate = IO.File.GetLastWriteTime(filebackup)
                If IO.File.GetLastWriteTime(fileName).CompareTo(backupDate) < 0 Then
                    If MsgBox("It appears that you need to recover your model. Would you like to do this?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        OpenRecovery(filecmod)
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Opens the model specified
    ''' </summary>
    ''' <param name="filename">File name</param>
    ''' <returns>Model object</returns>
    Public Function OpenModel(ByVal filename As String) As Model
        DoCmd("Opening Model..." + filename, False)

        '' Create model to return
        Dim mdl As Model = Nothing

        '' Check if fileversion is correct and needs recovery
        Dim didOpen As Boolean = OpenRecoveryIfItShould(filename)
        If Not didOpen Then
            '' Clear selected parts
            If CMod IsNot Nothing Then currDraw.Clear_Selected()

            '' Determine the file type
            Dim ftype As EnumSerialFileType = getSerialFileType(filename)

            '' Reset undos for the model being loaded
            undo.Reset()

            '' Close Model Based Docks if Open
            DockManager.CloseModelDocks(False)

            Select Case ftype
                Case EnumSerialFileType.Model_Regular, EnumSerialFileType.Complex
                    '' Create model and associate with appropriate draw
                    CMod = DeserializeModel(filename)
                    GlbMain.FullModelDraw = Nothing

                    '' Display draw
                    With GlbMain.DrawWindow
                        .SetToFullModel()
                        .picbox.Height = CMod.modelVariables.CanvasHeight
                        .picbox.Width = CMod.modelVariables.CanvasWidth
                        .PositionResizePanels(False, False)
                    End With
                    SetModifyingObject(Nothing)
                    CMod.Load(True, Nothing)
                    undo.SaveUndoFiles()

                    '' Add in Complex Definition in case older models
                    If ftype = EnumSerialFileType.Complex AndAlso CMod.complexDefinition Is Nothing Then
                        CMod.complexDefinition = BaseTypeCreator.Create_Complex(GlbUtility.Util.getNameFromFileName(CMod.fileName, False))
                    End If

                    '' Draw Model
                    currDraw.draw_objects()

                    '' Report model
                    mdl = CMod

                    ''Display Values In Ribbon
                    Try
                        formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.loadValuesFromModel()
                    Catch ex As Exception

                    End Try
                Case EnumSerialFileType.Component

                    '' Load Dyna Component Type
                    LoadDPT(filename)

                Case Else
                    '' ERROR: Unknown File type or unable to determine
                    Throw New Exception("Invalid File <" & filename & ">. Please make sure this is either an ThermoFlo model, complex component, or regular component.")
            End Select

            ''Display Tabs And Maximize
            If formSystemDisplay.CtlRibbon1.AdFloTestRibbon1 IsNot Nothing Then
                formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.ShowModelTabs()
                formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.MaximizeRibbon()
            End If
        Else
            mdl = CMod
        End If
        DoCmd("Ready", False)

        '' Mark initial save as saved (just so that it isn't marked as dirty upon file open)
        undo.savedSinceLastCmd = True

        Return mdl
    End Function

    ''' <summary>
    ''' Will open the Recovery file and create a new ADFLO file
    ''' from the recovery file specified. Note, the cmod is saved
    ''' as a recovery then loaded and then re-saved as an adflo file.
    ''' </summary>
    ''' <param name="fileName">Recovery file (with .cmod extension)</param>
    ''' <remarks>The recovery file should always end with the .cmod extension,
    ''' unless the user renames it.</remarks>
    Public Sub OpenRecovery(ByVal fileName As String)
        '' Clear Undos so that stack isn't formed (which would be a waste of memory)
        undo.RedoStack.Clear()
        undo.UndoStack.Clear()

        '' Open Stream, but don't convert yet to avoid crash:
        Dim filepath As String = fileName
        Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        ' The file may come from elsewhere: only the types a model is made of are read from it.
        formatter.Binder = New RecoveryBinder
        Dim cmodstream As New IO.FileStream(filepath, System.IO.FileMode.Open)
        Dim mdl As Model = Nothing
        Try
            mdl = DirectCast(formatter.Deserialize(cmodstream), Model)
        Finally
            cmodstream.Close()
        End Try

        '' Set loading draw
        LoadModel(mdl)
        mdl.PostLoadFromBinary()

        '' Set file path (just in case it didn't save throw out
        '' this is so it has a recovery location to save to)
        If Not IO.File.Exists(mdl.fileName) Then
            mdl.fileName = Util.getFilePathAndNameFromFileName(filepath) + ".aflo"
        End If
        '' Save File in correct spot with correct name/extension
        SaveModel(mdl.fileName, mdl)

        '' Display Model/Draw
        formSystemDisplay.ShowFullModelWindow()
        formSystemDisplay.Set_MDI_Caption()

        ''Display Values In Ribbon
        Try
            formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.loadValuesFromModel()
        Catch ex As Exception

        End Try

        ''Display Tabs And Maximize
        If formSystemDisplay.CtlRibbon1.AdFloTestRibbon1 Is Nothing Then Return
        formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.ShowModelTabs()
        formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.MaximizeRibbon()
    End Sub

    ''' <summary>
    ''' Binds the types a saved model is made of: this program's classes, enums, plain values,
    ''' System.Drawing values, and arrays and generic collections of them. Any other type stops
    ''' the read before an object of it is made.
    ''' </summary>
    Private Class RecoveryBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            Dim t As Type = Type.GetType(typeName & ", " & assemblyName)
            If t Is Nothing OrElse Not IsModelType(t) Then
                Throw New System.Runtime.Serialization.SerializationException("Type < " & typeName & " > is not part of a model.")
            End If
            Return t
        End Function

        Private Shared Function IsModelType(ByVal t As Type) As Boolean
            If t.IsArray Then Return IsModelType(t.GetElementType())
            If t.IsGenericType Then Return t.Namespace = "System.Collections.Generic" AndAlso t.GetGenericArguments().All(AddressOf IsModelType)
            Return t.Assembly Is GetType(Model).Assembly OrElse t.IsEnum OrElse t.IsPrimitive OrElse t Is GetType(String) OrElse
                (t.IsValueType AndAlso t.Namespace = "System.Drawing")
        End Function
    End Class

    ''' <summary>
    ''' Loads model into GUI and displays it.
    ''' </summary>
    ''' <param name="mdl">Model</param>
    Public Sub LoadModel(ByVal mdl As Model)
        '' Set that model to the variable
        If currDraw IsNot Nothing Then currDraw.Clear_Selected()
        CMod = mdl

        '' Create full model draw and associate with it
        GlbMain.FullModelDraw = New ADSimDraw(CMod, Nothing)

        '' Display draw
        With GlbMain.DrawWindow
            .SetToFullModel()
        End With
        SetModifyingObject(Nothing)
        If currDraw IsNot Nothing Then currDraw.draw_objects()
    End Sub

    ''' <summary>
    ''' Loads Dyna Component definitions given the filepath of the soon-to-be Dyna component or Complex
    ''' </summary>
    ''' <param name="filePath">OpenFileDialog filepath</param>
    ''' <remarks>Now can handle regular components and complex </remarks>
    Public Sub LoadDPT(ByVal filePath As String)
        '' Deserialize
        CurrDCT = GlbParts.Part.DeserializeDynaComponentType(filePath, False)

        '' Set Properties and stuff 
        CurrDCT.GetDPT.setProperties()

        '' Set "Date Modified"
        Dim inf As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(filePath)
        CurrDCT.GetDPT.dateModified = inf.LastWriteTime
    End Sub

    ''' <summary>Logs a series of control objects (ctlObj) and a name</summary>
    <Serializable()> _
    Public Class SerialFlowClpse
        ''' <summary>A string that refers to a part object</summary>
        ''' <remarks>check BindingFlags in vb.net if you want to get the string name of a part object from its instance.</remarks>
        Public ctlObjects As List(Of String)
        ''' <summary>The name of the collapse step</summary>
        Public name As String

        ''' <summary>Initiates the cmod file with a name of a collapsed step and an empty array of control objects (ctlObjs)</summary>
        ''' <param name="Name_">name of the collapsed group</param>
        Public Sub New(ByVal Name_ As String)
            ctlObjects = New List(Of String)
            name = Name_
        End Sub

        ''' <summary>Initiates the cmod file with an empty array of control objects (ctlObjs)</summary>
        Public Sub New()
            '' You have to initiate the ctlObjects
            '' elsewise when you add one to the list
            '' it will effect every list (array).
            ctlObjects = New List(Of String)
        End Sub

    End Class

    Public Enum EnumSerialFileType
        Err = -1
        Component = 0
        Complex
        EFlo
        Model_Regular
    End Enum
End Module

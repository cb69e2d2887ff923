' Builds a report of the currently loaded model (GlbMain.CMod) as an HTML page and, optionally, as
' a short Word document. CreateImagesAndReport is the entry point. It first saves JPEG images: the
' model drawing, a temperature sensor graph, and any complex parts that were asked for.
' CreateReport then assembles the page in one string, which is passed ByRef through helper subs
' that each append their piece, so the call order fixes the page order: model summary, images,
' global expressions, then per-part input tables. reportInfo carries the caller's choices, and the
' Word output goes through Office interop on an Application created late-bound.
Imports System.IO
Imports Microsoft.Office.Interop


Module GlbReports
    ''' <summary>
    ''' Pairs an image file on disk with the heading shown above it. CreateReport skips entries
    ''' whose fileName is empty, which is what CreateGraphImage returns when there are no results to
    ''' draw.
    ''' </summary>
    Public Class ReportImage
        Public Sub New(ByVal fileName_ As String, ByVal header_ As String)
            fileName = fileName_
            header = header_
        End Sub
        ''' <summary>
        ''' Path the image was written to; CreateReport converts it against the report file's own
        ''' path before placing it in the img tag.
        ''' </summary>
        Public fileName As String
        Public header As String
    End Class

    ''' <summary>
    ''' Selection of what goes into a report. The code in this module reads lstPartsWithInputs,
    ''' listComplexPartReported and dicComplexPartOptions.
    ''' </summary>
    Public Class reportInfo
        ''' <summary>
        ''' Parts that each get a heading and an input table from LoadPartListInputs, in this list's
        ''' order.
        ''' </summary>
        Public lstPartsWithInputs As New List(Of GlbParts.Part)
        ''' <summary>
        ''' Complex parts that CreateImagesAndReport looks at; each gets its own drawing only when
        ''' its options have image set to True.
        ''' </summary>
        Public listComplexPartReported As New List(Of GlbParts.Part)
        'charts
        Public showTempChart As Boolean = False
        Public showPressChart As Boolean = False
        Public showFlowChart As Boolean = False
        'graphs
        Public showFunctions As Boolean = False
        Public showTempGraph As Boolean = False
        Public showPressGraph As Boolean = False
        Public showFlowGraph As Boolean = False
        'summary
        Public showModelSummary As Boolean = False 'showTitle
        'Inputs
        Public showPartsInput As Boolean = False
        Public showImgParts As Boolean = False
        Public showModelImg As Boolean = False

        ''' <summary>
        ''' Per-part options keyed by the part's GlobalKey, filled in lazily by GetPartOptions
        ''' rather than up front.
        ''' </summary>
        Public dicComplexPartOptions As New Dictionary(Of String, GlbReports.ReportComplexPartOptions)
        ''' <summary>
        ''' Returns the stored options for the part's GlobalKey, or creates, stores and returns a
        ''' default set. Because the new object is kept, later calls for the same key return that
        ''' same instance and any edits to it persist. A part never queried gets image False and
        ''' every other flag True. Parts sharing a GlobalKey share one options object.
        ''' </summary>
        Public Function GetPartOptions(ByVal prt As GlbParts.Part) As ReportComplexPartOptions
            If dicComplexPartOptions.ContainsKey(prt.GlobalKey) = True Then
                Return dicComplexPartOptions(prt.GlobalKey)
            End If
            Dim rco As New ReportComplexPartOptions
            dicComplexPartOptions.Add(prt.GlobalKey, rco)
            Return rco
        End Function
    End Class
    ''' <summary>
    ''' Report switches for one complex part. In this module only image is read, by
    ''' CreateImagesAndReport.
    ''' </summary>
    Public Class ReportComplexPartOptions
        ''' <summary>
        ''' No initializer, so it starts False; a complex part gets no drawing in the report until
        ''' this is set.
        ''' </summary>
        Public image As Boolean
        Public chTemp As Boolean = True
        Public chPress As Boolean = True
        Public chFlow As Boolean = True
        Public funct As Boolean = True
        Public grTemp As Boolean = True
        Public grPress As Boolean = True
        Public grFlow As Boolean = True
    End Class


    'works on the global cmod
    Public Sub AddPartInfo(ByRef fileText As String, ByVal prt As GlbParts.Part)
        'global cmod stuff
        fileText &= GetHeader(GlbUtility.Util.getPartNameWKey(prt))
    End Sub

    'works on the global cmod
    Public Sub AddModelInfo(ByRef fileText As String)
        'global cmod stuff
        fileText &= GetTitle(GlbUtility.Util.getNameFromFileName(GlbMain.CMod.fileName, False))
        ' The description goes in as a heading, and two line breaks separate it from the part
        ' counts that countAllParts appends straight into fileText through its ByRef parameter
        ' (its return value is not used here).
        fileText &= GetHeader(GlbMain.CMod.modelDescription)
        fileText &= "<br/><br/>"

        ' deep parts count
        countAllParts(fileText)

        ' Ambient takes its unit from the model, while gravity, velocity, pressure and time carry
        ' fixed unit text. Numbers are turned into text by VB string concatenation.
        fileText &= GetTitle("Model Properties")
        fileText &= GetHeader("Ambient Temperature: " & GlbMain.CMod.modelVariables.Ambient & " " & GlbMain.CMod.modelVariables.AmbientUnit.ToString)
        fileText &= GetHeader("Gravity: " & GlbMain.CMod.modelVariables.Gravity & " meters/second^2")
        ' IsTransient is numeric: 1 prints "Transient", 2 prints "Steady State", and any other
        ' value prints neither line.
        If GlbMain.CMod.modelVariables.IsTransient = 1 Then
            fileText &= GetHeader("Transient")
        ElseIf GlbMain.CMod.modelVariables.IsTransient = 2 Then
            fileText &= GetHeader("Steady State")
        End If
        ' With TimeStepSetVariable True the TimeStepVariable value is shown, otherwise the fixed
        ' TimeStep. The label reads "Time Step Variable" in both cases.
        If GlbMain.CMod.modelVariables.TimeStepSetVariable = True Then
            fileText &= GetHeader("Time Step Variable: " & GlbMain.CMod.modelVariables.TimeStepVariable)
        Else
            fileText &= GetHeader("Time Step Variable: " & GlbMain.CMod.modelVariables.TimeStep)
        End If
        fileText &= GetHeader("Time End: " & GlbMain.CMod.modelVariables.TimeEnd & " seconds")

        ' Solver settings are printed as stored, each as its own h2 heading; only velocity and
        ' pressure get unit text.
        fileText &= GetTitle("Solver Parameters")
        fileText &= GetHeader("Velocity: " & GlbMain.CMod.modelVariables.VelocityRef & " meters/second")
        fileText &= GetHeader("Pressure: " & GlbMain.CMod.modelVariables.PressureRef & " Pascals")
        fileText &= GetHeader("Solver Equation Tolerance: " & GlbMain.CMod.modelVariables.SolverEquationTolerance)
        fileText &= GetHeader("Solver Simulation Tolerance: " & GlbMain.CMod.modelVariables.SolverSimulationTolerance)
        fileText &= GetHeader("Function Damping: " & GlbMain.CMod.modelVariables.FunctionDamping)

    End Sub

    ''' <summary>
    ''' Appends one line per part type in a fixed order, "N Label&lt;br/&gt;", and leaves out types
    ''' with a count of zero. For example, a model with 3 pipes and 1 pump adds "3 Pipes&lt;br/&gt;1
    ''' Pumps&lt;br/&gt;" and nothing else. Every count call walks the full
    ''' GlbMain.CMod.getDeepParts(True) list again, so one summary makes one pass per type. The same
    ''' text is also returned.
    ''' </summary>
    Public Function countAllParts(ByRef ftext As String) As String
        Dim num As Integer = countBoiler()
        If num <> 0 Then
            ftext &= num & " Boilers<br/>"
        End If

        num = countCapNodes()
        If num <> 0 Then
            ftext &= num & " Capacitance Nodes<br/>"
        End If

        num = countComplex()
        If num <> 0 Then
            ftext &= num & " Complex Parts<br/>"
        End If

        num = countCompress()
        If num <> 0 Then
            ftext &= num & " Compressors<br/>"
        End If

        num = countCondense()
        If num <> 0 Then
            ftext &= num & " Condensors<br/>"
        End If

        num = countDivider()
        If num <> 0 Then
            ftext &= num & " Dividers<br/>"
        End If

        num = countEndpoint()
        If num <> 0 Then
            ftext &= num & " Inlet/Outlets<br/>"
        End If

        num = countEnthaplys()
        If num <> 0 Then
            ftext &= num & " Enthalpies<br/>"
        End If

        num = countEntropys()
        If num <> 0 Then
            ftext &= num & " Entropies<br/>"
        End If

        num = countEvaporators()
        If num <> 0 Then
            ftext &= num & " Evaporators<br/>"
        End If

        num = countFlowBars()
        If num <> 0 Then
            ftext &= num & " Flow Bars<br/>"
        End If

        num = countFluids()
        If num <> 0 Then
            ftext &= num & " Fluids<br/>"
        End If

        num = countHeatExchangers()
        If num <> 0 Then
            ftext &= num & " Heat Exchangers<br/>"
        End If

        num = countInOut()
        If num <> 0 Then
            ftext &= num & " Thermo Inlet/Outlets<br/>"
        End If

        num = countInternalEnergys()
        If num <> 0 Then
            ftext &= num & " Internal Energies<br/>"
        End If

        num = countLinks()
        If num <> 0 Then
            ftext &= num & " Links To External Node <br/>"
        End If

        num = countMassFlowRates()
        If num <> 0 Then
            ftext &= num & " Mass Flow Rates<br/>"
        End If

        num = countMidpoints()
        If num <> 0 Then
            ftext &= num & " Midpoints<br/>"
        End If

        num = countMixingChambers()
        If num <> 0 Then
            ftext &= num & " Mixing Chambers<br/>"
        End If

        num = countPipes()
        If num <> 0 Then
            ftext &= num & " Pipes<br/>"
        End If

        num = countPumps()
        If num <> 0 Then
            ftext &= num & " Pumps<br/>"
        End If

        num = countQualitys()
        If num <> 0 Then
            ftext &= num & " Qualities<br/>"
        End If

        num = countResistances()
        If num <> 0 Then
            ftext &= num & " Resistances<br/>"
        End If

        num = countSetPressureRefs()
        If num <> 0 Then
            ftext &= num & " Pressure References<br/>"
        End If

        num = countTemperatures()
        If num <> 0 Then
            ftext &= num & " Temperatures<br/>"
        End If

        num = countThermalPorts()
        If num <> 0 Then
            ftext &= num & " Thermal Ports<br/>"
        End If

        num = countTurbines()
        If num <> 0 Then
            ftext &= num & " Turbines<br/>"
        End If

        num = countValves()
        If num <> 0 Then
            ftext &= num & " Vavles<br/>"
        End If


        Return ftext

    End Function
    ''' <summary>
    ''' Same types, order and labels as countAllParts, but each entry ends with vbNewLine instead of
    ''' &lt;br/&gt; for the Word document. CreateImagesAndReport passes "" and uses the return
    ''' value, so the result is exactly the list. A type added to one of these two functions has to
    ''' be added to the other to keep the two reports alike.
    ''' </summary>
    Public Function countAllPartsWordDoc(ByRef ftext As String) As String
        Dim num As Integer = countBoiler()
        If num <> 0 Then
            ftext &= num & " Boilers" & vbNewLine
        End If

        num = countCapNodes()
        If num <> 0 Then
            ftext &= num & " Capacitance Nodes" & vbNewLine
        End If

        num = countComplex()
        If num <> 0 Then
            ftext &= num & " Complex Parts" & vbNewLine
        End If

        num = countCompress()
        If num <> 0 Then
            ftext &= num & " Compressors" & vbNewLine
        End If

        num = countCondense()
        If num <> 0 Then
            ftext &= num & " Condensors" & vbNewLine
        End If

        num = countDivider()
        If num <> 0 Then
            ftext &= num & " Dividers" & vbNewLine
        End If

        num = countEndpoint()
        If num <> 0 Then
            ftext &= num & " Inlet/Outlets" & vbNewLine
        End If

        num = countEnthaplys()
        If num <> 0 Then
            ftext &= num & " Enthalpies" & vbNewLine
        End If

        num = countEntropys()
        If num <> 0 Then
            ftext &= num & " Entropies" & vbNewLine
        End If

        num = countEvaporators()
        If num <> 0 Then
            ftext &= num & " Evaporators" & vbNewLine
        End If

        num = countFlowBars()
        If num <> 0 Then
            ftext &= num & " Flow Bars" & vbNewLine
        End If

        num = countFluids()
        If num <> 0 Then
            ftext &= num & " Fluids" & vbNewLine
        End If

        num = countHeatExchangers()
        If num <> 0 Then
            ftext &= num & " Heat Exchangers" & vbNewLine
        End If

        num = countInOut()
        If num <> 0 Then
            ftext &= num & " Thermo Inlet/Outlets" & vbNewLine
        End If

        num = countInternalEnergys()
        If num <> 0 Then
            ftext &= num & " Internal Energies" & vbNewLine
        End If

        num = countLinks()
        If num <> 0 Then
            ftext &= num & " Links To External Node" & vbNewLine
        End If

        num = countMassFlowRates()
        If num <> 0 Then
            ftext &= num & " Mass Flow Rates" & vbNewLine
        End If

        num = countMidpoints()
        If num <> 0 Then
            ftext &= num & " Midpoints" & vbNewLine
        End If

        num = countMixingChambers()
        If num <> 0 Then
            ftext &= num & " Mixing Chambers" & vbNewLine
        End If

        num = countPipes()
        If num <> 0 Then
            ftext &= num & " Pipes" & vbNewLine
        End If

        num = countPumps()
        If num <> 0 Then
            ftext &= num & " Pumps" & vbNewLine
        End If

        num = countQualitys()
        If num <> 0 Then
            ftext &= num & " Qualities" & vbNewLine
        End If

        num = countResistances()
        If num <> 0 Then
            ftext &= num & " Resistances" & vbNewLine
        End If

        num = countSetPressureRefs()
        If num <> 0 Then
            ftext &= num & " Pressure References" & vbNewLine
        End If

        num = countTemperatures()
        If num <> 0 Then
            ftext &= num & " Temperatures" & vbNewLine
        End If

        num = countThermalPorts()
        If num <> 0 Then
            ftext &= num & " Thermal Ports" & vbNewLine
        End If

        num = countTurbines()
        If num <> 0 Then
            ftext &= num & " Turbines" & vbNewLine
        End If

        num = countValves()
        If num <> 0 Then
            ftext &= num & " Vavles" & vbNewLine
        End If


        Return ftext

    End Function
    ''' <summary>
    ''' Each countX function below follows this pattern: iterate GlbMain.CMod.getDeepParts(True) and
    ''' count the parts whose pType equals one PartTypeEnum value. The result is 0 when none match,
    ''' and GlbMain.CMod must be set before calling.
    ''' </summary>
    Public Function countFlowBars() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.FlowBar Then
                val += 1
            End If
        Next
        Return val
    End Function
    Public Function countResistances() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.Resistance Then
                val += 1
            End If
        Next
        Return val
    End Function
    ''' <summary>
    ''' Counts parts of type Capacitance, which the summaries label "Capacitance Nodes".
    ''' </summary>
    Public Function countCapNodes() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.Capacitance Then
                val += 1
            End If
        Next
        Return val
    End Function
    ''' <summary>
    ''' Counts InletOutletThermo, a different enum value from the EndPoint one that countEndpoint
    ''' counts. The summaries label these "Thermo Inlet/Outlets" to keep them apart from the plain
    ''' "Inlet/Outlets" line.
    ''' </summary>
    Public Function countInOut() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.InletOutletThermo Then
                val += 1
            End If
        Next
        Return val
    End Function
    Public Function countBoiler() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.Boiler Then
                val += 1
            End If
        Next
        Return val
    End Function
    Public Function countComplex() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.Complex Then
                val += 1
            End If
        Next
        Return val
    End Function

    Public Function countCompress() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.Compressor Then
                val += 1
            End If
        Next
        Return val
    End Function

    Public Function countCondense() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.Condenser Then
                val += 1
            End If
        Next
        Return val
    End Function

    Public Function countDivider() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.Divider Then
                val += 1
            End If
        Next
        Return val
    End Function

    Public Function countEndpoint() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.EndPoint Then
                val += 1
            End If
        Next
        Return val
    End Function

    Public Function countEvaporators() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.Evaporator Then
                val += 1
            End If
        Next
        Return val
    End Function

    Public Function countFlowPorts() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.FlowPort Then
                val += 1
            End If
        Next
        Return val
    End Function

    Public Function countFluids() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.Fluid Then
                val += 1
            End If
        Next
        Return val
    End Function

    Public Function countHeatExchangers() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.HeatExchanger Then
                val += 1
            End If
        Next
        Return val
    End Function
    ''' <summary>
    ''' Counts LinkToExternalNode parts, labelled "Links To External Node" in both summaries.
    ''' </summary>
    Public Function countLinks() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.LinkToExternalNode Then
                val += 1
            End If
        Next
        Return val
    End Function

    Public Function countMidpoints() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.MidPoint Then
                val += 1
            End If
        Next
        Return val
    End Function


    Public Function countMixingChambers() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.MixingChamber Then
                val += 1
            End If
        Next
        Return val
    End Function

    Public Function countPipes() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.Pipe Then
                val += 1
            End If
        Next
        Return val
    End Function

    Public Function countPumps() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.Pump Then
                val += 1
            End If
        Next
        Return val
    End Function

    ''' <summary>
    ''' Counts SetEnthalpy parts, shown as "Enthalpies". The Entropy, Internal Energy, Mass Flow
    ''' Rate, Pressure Reference, Quality and Temperature counters below count the matching Set*
    ''' enum values in the same way.
    ''' </summary>
    Public Function countEnthaplys() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.SetEnthalpy Then
                val += 1
            End If
        Next
        Return val
    End Function

    Public Function countEntropys() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.SetEntropy Then
                val += 1
            End If
        Next
        Return val
    End Function

    Public Function countInternalEnergys() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.SetInteralEnergy Then
                val += 1
            End If
        Next
        Return val
    End Function

    Public Function countMassFlowRates() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.SetMassFlowRate Then
                val += 1
            End If
        Next
        Return val
    End Function
    Public Function countSetPressureRefs() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.SetPressureRef Then
                val += 1
            End If
        Next
        Return val
    End Function

    Public Function countQualitys() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.SetQuality Then
                val += 1
            End If
        Next
        Return val
    End Function

    Public Function countTemperatures() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.SetTemperature Then
                val += 1
            End If
        Next
        Return val
    End Function

    Public Function countThermalPorts() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.ThermalPort Then
                val += 1
            End If
        Next
        Return val
    End Function

    Public Function countTurbines() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.Turbine Then
                val += 1
            End If
        Next
        Return val
    End Function
    Public Function countValves() As Integer
        Dim val As Integer = 0
        For Each prt As GlbParts.Part In GlbMain.CMod.getDeepParts(True)
            If prt.pType = GlbParts.PartTypeEnum.Valve Then
                val += 1
            End If
        Next
        Return val
    End Function

    ''' <summary>
    ''' Writes the complete HTML page in one step after building it in memory. The order is model
    ''' information, then each image with its heading, then the input tables. fileName is both the
    ''' output path and the base against which image paths are made relative.
    ''' </summary>
    Public Sub CreateReport(ByVal fileName As String, ByVal lstReportImages As List(Of ReportImage), ByVal repInfo As reportInfo)
        'create file text
        Dim fileText As String = "<html><body>"

        AddModelInfo(fileText)


        For Each rptImg As ReportImage In lstReportImages
            Dim imageName As String = rptImg.fileName
            ' Empty names come from CreateGraphImage when no results exist; skipping them leaves
            ' out both the heading and the img tag for that image.
            If imageName = "" Then
                Continue For
            End If
            ' Image paths are rewritten against the report's own location, so the src attribute
            ' refers to the image from where the page itself is saved.
            Dim fName As String = GlbUtility.Util.getFilePathRelativeToFileB_UNTESTED(imageName, fileName, True)
            fileText &= GetHeader(rptImg.header)
            fileText &= "<img src=""" & fName & """><br/>" & vbNewLine
        Next

        ' Inputs come after the images, so the tables sit at the bottom of the page.
        LoadAllInputs(fileText, repInfo)


        fileText &= "</body></html>"
        ' WriteAllText creates the file, or replaces an existing one with the same name.
        IO.File.WriteAllText(fileName, fileText)
    End Sub

    ''' <summary>
    ''' Draws a sensor graph of the given type off screen and saves it as prefix.jpg. When CMod, its
    ''' results or results.resInter is Nothing, no file is written and the returned ReportImage has
    ''' an empty fileName, so CreateReport leaves it out.
    ''' </summary>
    Public Function CreateGraphImage(ByVal fileNamePrefix As String, ByVal sensType As GlbSensor.Sensor.SensorType, ByVal isTransient As Boolean, ByVal header As String) As ReportImage
        Dim imageName As String = ""

        Dim success As Boolean = False
        'create and save image
        If GlbMain.CMod IsNot Nothing Then
            If GlbMain.CMod.results Is Nothing = False AndAlso GlbMain.CMod.results.resInter Is Nothing = False Then
                Dim imFmt As Imaging.ImageFormat = Imaging.ImageFormat.Jpeg
                Dim imExt As String = ".jpg"
                ' A fresh ctlGraphSensor is sized to 600 by 500 before the graph is built, so the
                ' graph is laid out at that size.
                Dim ctlGraph As New ctlGraphSensor
                ctlGraph.Width = 600
                ctlGraph.Height = 500
                ' The results must be handed to the control before CreateTransientGraph or
                ' CreateGraph, because both build their curves from them.
                ctlGraph.SetResInter(GlbMain.CMod.results.resInter)
                ' Transient data gets the transient graph and anything else gets the plain graph.
                ' The caller decides this from IsTransient = 1.
                If isTransient = True Then
                    ctlGraph.CreateTransientGraph(ctlGraph.ZedGraphControl1, sensType)
                Else
                    ctlGraph.CreateGraph(ctlGraph.ZedGraphControl1, sensType)
                End If
                Dim img As Image = ctlGraph.ZedGraphControl1.GetImage
                ' With prefix "pump" the file is "pump.jpg". CreateMdlImage adds "_mdl", so the
                ' graph and the model drawing do not overwrite each other.
                imageName = fileNamePrefix & imExt
                ' Through a file stream: GDI+ would take the path as it is, not mapped for this system.
                Using fs As FileStream = File.Create(imageName)
                    img.Save(fs, imFmt)
                End Using
                success = True
            End If
        End If
        Dim rimg As New ReportImage(imageName, header)
        Return rimg
    End Function

    ''' <summary>
    ''' Redraws either the whole model (prt Nothing) or the given part, and saves the draw window's
    ''' background image as prefix_mdl.jpg. GlbMain.ModifyingPart is saved first and put back after
    ''' saving, so the editor's current selection survives the report.
    ''' </summary>
    Public Function CreateMdlImage(ByVal fileNamePrefix As String, ByVal prt As GlbParts.Part, ByVal header As String) As ReportImage
        Dim imageName As String = ""

        Dim imFmt As Imaging.ImageFormat = Imaging.ImageFormat.Jpeg
        Dim imExt As String = ".jpg"


        'set global part
        Dim oldModPart As GlbParts.Part = GlbMain.ModifyingPart
        GlbUtility.Util.SetModifyingObject(prt)

        ' The drawing is refreshed for the current zoom and canvas size before it is drawn, so the
        ' saved picture matches the window.
        GlbDraw.currDraw.UpdateForNewZoomOrCanvasSize(False, False)
        ' Nothing means the whole model, drawn through FullModelDraw; a part is drawn through
        ' currDraw after SetModifyingObject(prt) above.
        If prt Is Nothing = True Then
            GlbMain.FullModelDraw.draw_objects()
        Else
            GlbDraw.currDraw.draw_objects()
        End If

        ' For a complex part the caller passes prefix_GlobalKey, so "pump" and key "C1" give
        ' "pump_C1_mdl.jpg", one file for each part.
        imageName = fileNamePrefix & "_mdl" & imExt

        ' Saves whatever the picture box background holds after the redraw; File.Create overwrites
        ' an older image with the same name.
        Using fs As FileStream = File.Create(imageName)
            GlbMain.DrawWindowPicBox.BackgroundImage.Save(fs, imFmt)
        End Using

        ' Restores the part that was being modified before this call, which may be Nothing.
        GlbUtility.Util.SetModifyingObject(oldModPart)

        Dim rimg As New ReportImage(imageName, header)
        Return rimg
    End Function

    'determines values of all inputs to include in report
    '-all globals include currently
    '-part inputs can be include for each part (and chart stuff)
    Public Sub LoadAllInputs(ByRef fileContents As String, ByVal repInfo As reportInfo)
        ' Global expressions always come first, then one table for each part in
        ' repInfo.lstPartsWithInputs, in list order.
        LoadGlobalInputs(fileContents)
        LoadPartListInputs(repInfo.lstPartsWithInputs, fileContents)
    End Sub

    ''' <summary>
    ''' One table row with a cell for each array element, in array order. An empty array yields an
    ''' empty row, and a Nothing element becomes an empty cell because VB concatenation treats
    ''' Nothing as "".
    ''' </summary>
    Public Function GetRow(ByVal objs() As String) As String
        Dim row As String = ""
        row = "<tr>" & vbNewLine
        For i As Integer = 0 To objs.Length - 1
            row &= "<td>" & objs(i) & "</td>" & vbNewLine
        Next
        row &= "</tr>" & vbNewLine
        Return row
    End Function

    ''' <summary>
    ''' Second-level heading on its own line; the text is inserted as given.
    ''' </summary>
    Public Function GetHeader(ByVal name As String) As String
        Dim row As String = ""
        row = "<h2>" & name & "</h2>" & vbNewLine
        Return row
    End Function
    ''' <summary>
    ''' Centered first-level heading, used for the model name and section titles.
    ''' </summary>
    Public Function GetTitle(ByVal name As String) As String
        Dim row As String = ""
        row = "<center><h1>" & name & "</h1></center>" & vbNewLine
        Return row
    End Function


    ''' <summary>
    ''' Bordered table start; every use is paired with GetTableEnd, which closes it.
    ''' </summary>
    Public Function GetTableStart() As String
        Return "<table border='1'>" & vbNewLine
    End Function
    Public Function GetTableEnd() As String
        Return "</table>" & vbNewLine
    End Function

    ''' <summary>
    ''' Writes a heading and one table with a row for each expression from CMod.getExpressions().
    ''' Each row has six cells: the section name, expression name, expression text and three empty
    ''' cells. The heading and an empty table are written even when there are no expressions.
    ''' </summary>
    Public Sub LoadGlobalInputs(ByRef fileContents As String)
        Dim nameType As String = "Global Expressions"
        fileContents &= GetHeader(nameType)
        fileContents &= GetTableStart()
        For Each expr As GlbVariation.Expression In GlbMain.CMod.getExpressions()
            Dim objs() As String = New String() {nameType, expr.name, expr.expression, "", "", ""}
            fileContents &= GetRow(objs)
        Next
        fileContents &= GetTableEnd()
    End Sub
    ''' <summary>
    ''' For each part, writes a heading "name (GlobalKey)" and a table of its inputs with three
    ''' columns: form label, value and unit. A part with none of its form's attributes set as user
    ''' properties gets an empty table.
    ''' </summary>
    Public Sub LoadPartListInputs(ByVal parts As List(Of GlbParts.Part), ByRef fileContents As String)
        For Each prt As GlbParts.Part In parts
            Dim pName As String = GlbUtility.Util.getPartName(prt)
            Dim pKey As String = prt.GlobalKey
            fileContents &= GetHeader(pName & " (" & pKey & ")")
            If pName = "" Then
                pName = pKey
            End If
            Dim pType As String = prt.prtTypeKey
            'model form for part type to get names of attributes
            fileContents &= GetTableStart()
            ' Rows follow the controls on the form of the part's type, so the table keeps the
            ' form's order and uses the form's labels instead of the attribute keys.
            For Each prtControl As GlbForms.PartControl In prt.DP_Type.adsimForm.partControls
                Dim prtAttr As String = prtControl.partAttribute
                ' The name is already in the heading, so it is not repeated as a row.
                If prtAttr = "Name" Then Continue For
                Dim label As String = prtControl.label

                ' Attributes the form shows but this part holds no user property for are left out.
                If prt.IsUserPropInPart(prtAttr) = False Then
                    Continue For
                End If

                Dim up As GlbParts.UserProp = prt.GetUserProp(prtAttr)
                Dim inpVal As String = up.value
                Dim inpUnit As String = ""
                ' The unit cell stays empty when the property has no unit set.
                If up.unitUsed IsNot Nothing Then
                    inpUnit = up.unitUsed.ToString
                End If

                Dim objs() As String = New String() {label, inpVal, inpUnit}
                ' If building or appending a row throws, that row is left out and the loop goes on
                ' to the next attribute.
                Try
                    fileContents &= GetRow(objs)
                Catch ex As Exception

                End Try
            Next
            fileContents &= GetTableEnd()
        Next
    End Sub

    ''' <summary>
    ''' Writes the report beside the model file: the model drawing (prefix_mdl.jpg), the temperature
    ''' sensor graph (prefix.jpg, only with results), an image of each complex part whose options ask
    ''' for one, then the web page (prefix.html) and/or the Word document (prefix.doc).
    ''' </summary>
    Public Sub CreateImagesAndReport(ByVal rInfo As reportInfo, ByVal makeWordDoc As Boolean, ByVal makeWebPage As Boolean)
        ' With an unsaved model (empty fileName) the outputs share the stem "report" under
        ' GlbUtility.Model_Path; otherwise the stem is derived from the model's file name.
        Dim prefix As String = GlbUtility.Model_Path & "report"
        If GlbMain.CMod.fileName <> "" Then prefix = GlbUtility.Util.getFilePathAndNameFromFileName(GlbMain.CMod.fileName)

        Dim lstImages As New List(Of ReportImage)
        lstImages.Add(CreateMdlImage(prefix, Nothing, "Model"))
        ' The graph is made transient only when IsTransient = 1; any other value, including 2,
        ' gives the plain graph.
        lstImages.Add(CreateGraphImage(prefix, GlbSensor.Sensor.SensorType.Temp, GlbMain.CMod.modelVariables.IsTransient = 1, "Temperature Sensors"))
        ' GetPartOptions adds a default entry for any part not yet in the dictionary, and the
        ' default image is False, so no drawing is made until the option is switched on.
        For Each prt As GlbParts.Part In rInfo.listComplexPartReported
            If rInfo.GetPartOptions(prt).image Then lstImages.Add(CreateMdlImage(prefix & "_" & prt.GlobalKey, prt, GlbUtility.Util.getPartNameWKey(prt)))
        Next

        ' Only the web page uses the collected images.
        If makeWebPage Then CreateReport(prefix & ".html", lstImages, rInfo)

        ' The Word document gets three bold paragraphs: the model's name, its description and the
        ' part counts. No images or input tables are added. CreateObject starts Word through COM,
        ' so Word must be installed.
        If makeWordDoc Then
            Dim oWord As Object = CreateObject("Word.Application")
            Dim oDoc As Word.Document = oWord.Documents.Add()
            ' Each call appends after the paragraphs already there, so the document text appears
            ' in call order.
            insertAtBegining(oDoc, GlbUtility.Util.getNameFromFileName(prefix), 12)
            insertAtBegining(oDoc, GlbMain.CMod.modelDescription, 12)
            insertAtBegining(oDoc, countAllPartsWordDoc(""), 12)
            ' The document is saved before Quit closes Word, because the new document is not
            ' written anywhere until SaveAs runs.
            saveDoc(oDoc, prefix & ".doc")
            oWord.Quit()
        End If
    End Sub

    ''' <summary>
    ''' Paragraphs.Add() with no range adds a paragraph at the end of the document. Its text is set,
    ''' made bold and given spAfter points of space after, and then a paragraph mark is inserted
    ''' after it so the next call starts a new paragraph.
    ''' </summary>
    Public Sub insertAtBegining(ByRef oDoc As Microsoft.Office.Interop.Word.Document, ByVal text As String, ByVal spAfter As Integer)
        Dim allParagraphs As Word.Paragraphs = oDoc.Content.Paragraphs
        Dim para As Word.Paragraph = allParagraphs.Add()
        para.Range.Text = text
        para.Range.Font.Bold = True
        para.Format.SpaceAfter = spAfter
        para.Range.InsertParagraphAfter()
    End Sub
    Public Sub saveDoc(ByRef oDoc As Microsoft.Office.Interop.Word.Document, ByVal pathName As String)
        ' Path.GetFullPath resolves the name against this process's current directory, so Word
        ' receives an absolute path and does not resolve a relative one against its own folder.
        Dim FilePath As Object = Path.GetFullPath(pathName)
        oDoc.SaveAs(FilePath)
    End Sub


End Module

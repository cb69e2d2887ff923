' Builds the text of a Simulink block library in the .mdl text format, with one masked subsystem
' and one Stateflow Embedded MATLAB chart for each external variable among the model's
' expressions. GetMatlabFileContents sorts the expressions into "To" entries (External_Input) and
' "From" entries (External_Output), and GetMatlabString then writes a fixed header, all blocks,
' all charts and two fixed targets. Each entry is numbered within its own direction for screen
' layout, and across both directions for Stateflow ids. To charts write the signal value to a text
' file named after the variable. From charts wait for such a file, read one number, delete the
' file and output the number.
Imports System.IO


Module GlbMatlab

  ''' <summary>
  ''' Layout and id data for one External_Input expression, used by GetToTFloBlock and
  ''' GetToTFloStateFlow.
  ''' </summary>
  Public Class MatlabToThermoFlo
    ''' <summary>
    ''' Used as the subsystem name, the chart and instance name, and the base name of the exchange
    ''' file "&lt;varName&gt;.txt".
    ''' </summary>
    Public varName As String
    ''' <summary>
    ''' Comes from a counter shared with MatlabFromThermoFlo, so it is unique across both
    ''' directions; it becomes the S-Function tag number and the chartFileNumber.
    ''' </summary>
    Public id As Integer
    ''' <summary>
    ''' 1-based position among To entries only; it sets the block's vertical row and nothing else.
    ''' </summary>
    Public toID As Integer
    Public chartID As Integer
    ''' <summary>
    ''' Gives the top edge of the block's Position. For toID = 1 the block spans 92 to 138, and for
    ''' toID = 2 it spans 167 to 213, so each block is 46 high and rows are 75 apart.
    ''' </summary>
    Public Function GetX1() As Integer
      Return 17 + toID * 75
    End Function
    Public Function GetX2() As Integer
      Return 63 + toID * 75
    End Function
    ''' <summary>
    ''' The ids are expected to start at 1, because chartID and the layout assume 1-based numbering.
    ''' </summary>
    Public Sub New(ByVal exp As ExpressionInfo, ByVal toid_ As Integer, ByVal id_ As Integer)
      varName = exp.name
      toID = toid_
      id = id_

      ' Each chart takes six consecutive Stateflow ids: the chart, then state +1, junction +2,
      ' transition +3, data +4 and instance +5. For id = 1 that is 2 to 7, and for id = 2 it is 8
      ' to 13, so id 1 stays free for the machine. Changing the 6 or the -4 means changing every
      ' offset in the chart functions. From id = 3 on, ids 14 and 15 are skipped for the targets.
      chartID = -4 + id * 6 + If(id >= 3, 2, 0)
    End Sub
  End Class

  ''' <summary>
  ''' Mirror of MatlabToThermoFlo for External_Output expressions, consumed by GetFromTFloBlock and
  ''' GetFromTFloStateFlow.
  ''' </summary>
  Public Class MatlabFromThermoFlo
    Public varName As String
    Public id As Integer
    ''' <summary>
    ''' Counted separately from toID, so the first From block and the first To block share a row but
    ''' sit in different columns.
    ''' </summary>
    Public fromID As Integer
    Public chartID As Integer
    Public Function GetX1() As Integer
      Return 17 + fromID * 75
    End Function
    Public Function GetX2() As Integer
      Return 63 + fromID * 75
    End Function
    Public Sub New(ByVal exp As ExpressionInfo, ByVal fromid_ As Integer, ByVal id_ As Integer)
      varName = exp.name
      fromID = fromid_
      id = id_

      ' Uses the same six-id layout as MatlabToThermoFlo, so charts of both kinds fall into one id
      ' sequence without overlap as long as id_ comes from the shared counter.
      chartID = -4 + id * 6 + If(id >= 3, 2, 0)
    End Sub
  End Class

  ' we need to generate to ThermoFlo block
  Private Function GetToTFloBlock(ByVal toTFlo As MatlabToThermoFlo) As String
    Dim varName As String = toTFlo.varName
    Dim strName As String = "ToELBEVEL"
    ' Relative fallback icon, replaced below only when the library image is found on disk.
    Dim iconImage = "private/eml_membrane_16.png"
    ' The file name is appended directly to whatever path GetImagesPathLibrary returns, with no
    ' separator added.
    Dim t = GetImagesPathLibrary() + "flowbar.png"
    If File.Exists(t) Then iconImage = t
    Dim str As String = ""
    ' Masked subsystem in the right column (x 145 to 215) with one input port. The mask draws the
    ' icon and the label, and the icon path is placed inside single quotes in the mask's MATLAB
    ' code.
    str += "    Block {
      BlockType          SubSystem
      Name          """ + varName + """
      Ports          [1]
      Position          [145, " + CStr(toTFlo.GetX1()) + ", 215, " + CStr(toTFlo.GetX2()) + "]
      PermitHierarchicalResolution ""ParametersOnly""
      TreatAsAtomicUnit        on
      MinAlgLoopOccurrences   off
      PropExecContextOutsideSubsystem off
      RTWSystemCode        ""Auto""
      MaskType          ""Stateflow""
      MaskDescription        ""Embedded MATLAB block""
      MaskSelfModifiable      on
      MaskDisplay        ""bgColor = Simulink.Root.ColorString2Rgb(get_param(gcbh, 'BackgroundColor')); image(imread('" + iconImage + "','png','BackgroundColor',bgColor(1:3)),'center'); disp([10 10 '" + strName + "']);""
      MaskIconFrame        on
      MaskIconOpaque        off
      MaskIconRotate        ""none""
      MaskIconUnits        ""normalized""
      System {
  Name      """ + varName + """
"
    ' Inner wiring: Inport u feeds the S-Function. The S-Function's single output goes through a
    ' one-way Demux into a Terminator, because the chart produces no useful output.
    str += "  Location    [257, 457, 812, 717]
  Open      off
  ModelBrowserVisibility  off
  ModelBrowserWidth  200
  ScreenColor    ""white""
  PaperOrientation  ""landscape""
  PaperPositionMode  ""auto""
  PaperType    ""usletter""
  PaperUnits    ""inches""
  ZoomFactor    ""100""
  Block {
    BlockType      Inport
    Name        ""u""
    Position      [20, 101, 40, 119]
    IconDisplay      ""Port number""
  }
  Block {
    BlockType      Demux
    Name        "" Demux ""
    Ports        [1, 1]
    Position      [270, 100, 320, 140]
    Outputs      ""1""
  }
  Block {
    BlockType      S-Function
"
    ' The tag number is toTFlo.id, the same value GetToTFloStateFlow writes as chartFileNumber,
    ' which keeps each block paired with its own chart.
    str += "    Name        "" SFunction ""
    Tag        ""Stateflow S-Function ThermoFloV6 " + CStr(toTFlo.id) + """
    Ports        [1, 1]
    Position      [180, 100, 230, 160]
    FunctionName      ""sf_sfun""
    PortCounts      ""[1 1]""
    EnableBusSupport    off
  }
  Block {
    BlockType      Terminator
    Name        "" Terminator ""
    Position      [460, 111, 480, 129]
  }
  Line {
    SrcBlock      ""u""
    SrcPort      1
    DstBlock      "" SFunction ""
    DstPort      1
  }
  Line {
    SrcBlock      "" Demux ""
    SrcPort      1
    DstBlock      "" Terminator ""
    DstPort      1
  }
"
    ' The closing braces end the inner System and the outer Block, so the fragment fits directly
    ' inside the library System that GetMatlabString opens.
    str += "  Line {
    SrcBlock      "" SFunction ""
    SrcPort      1
    DstBlock      "" Demux ""
    DstPort      1
  }
      }
    }
"

    Return str
  End Function

  ' we need to generate from Therm0Flo block into matlab model, the increasing step is 75
  Private Function GetFromTFloBlock(ByVal fromTFlo As MatlabFromThermoFlo) As String

    Dim varName As String = fromTFlo.varName
    Dim strName As String = "FromELBEVEL"
    ' Same icon lookup as GetToTFloBlock.
    Dim iconImage = "private/eml_membrane_16.png"
    Dim t = GetImagesPathLibrary() + "flowbar.png"
    If File.Exists(t) Then iconImage = t
    Dim str As String = ""

    ' Left column (x 30 to 100). Ports [0, 1] gives the block no input and one output.
    str += "    Block {
      BlockType          SubSystem
      Name          """ + varName + """
      Ports          [0, 1]
      Position          [30, " + CStr(fromTFlo.GetX1()) + ", 100, " + CStr(fromTFlo.GetX2()) + "]
      PermitHierarchicalResolution ""ParametersOnly""
      TreatAsAtomicUnit        on
      MinAlgLoopOccurrences   off
      PropExecContextOutsideSubsystem off
      RTWSystemCode        ""Auto""
      MaskType          ""Stateflow""
      MaskDescription        ""Embedded MATLAB block""
      MaskSelfModifiable      on
      MaskDisplay        ""bgColor = Simulink.Root.ColorString2Rgb(get_param(gcbh, 'BackgroundColor')); image(imread('" + iconImage + "','png','BackgroundColor',bgColor(1:3)),'center'); disp([10 10 '" + strName + "']);""
      MaskIconFrame        on
      MaskIconOpaque        off
      MaskIconRotate        ""none""
      MaskIconUnits        ""normalized""
"
    ' Ground drives the S-Function's only input, because the From chart reads no signal.
    str += "      System {
  Name      """ + varName + """
  Location    [257, 457, 812, 717]
  Open      off
  ModelBrowserVisibility  off
  ModelBrowserWidth  200
  ScreenColor    ""white""
  PaperOrientation  ""landscape""
  PaperPositionMode  ""auto""
  PaperType    ""usletter""
  PaperUnits    ""inches""
  ZoomFactor    ""100""
  Block {
    BlockType      Demux
    Name        "" Demux ""
    Ports        [1, 1]
    Position      [270, 160, 320, 200]
    Outputs      ""1""
  }
  Block {
    BlockType      Ground
    Name        "" Ground ""
    Position      [20, 121, 40, 139]
  }
  Block {
"
    ' The S-Function has two outputs. Port 2 carries the chart's y to the Outport, and port 1 goes
    ' through the Demux into the Terminator.
    str += "    BlockType      S-Function
    Name        "" SFunction ""
    Tag        ""Stateflow S-Function ThermoFloV6 " + CStr(fromTFlo.id) + """
    Ports        [1, 2]
    Position      [180, 100, 230, 160]
    FunctionName      ""sf_sfun""
    PortCounts      ""[1 2]""
    EnableBusSupport    off
    Port {
      PortNumber        2
      Name        ""y""
      RTWStorageClass      ""Auto""
      DataLoggingNameMode      ""SignalName""
    }
  }
  Block {
    BlockType      Terminator
    Name        "" Terminator ""
    Position      [460, 171, 480, 189]
  }
  Block {
    BlockType      Outport
    Name        ""y""
    Position      [460, 101, 480, 119]
    IconDisplay      ""Port number""
"
    ' The line named y connects S-Function port 2 to Outport y. This is what the subsystem exposes
    ' on its single output.
    str += "  }
  Line {
    Name        ""y""
    Labels      [0, 0]
    SrcBlock      "" SFunction ""
    SrcPort      2
    DstBlock      ""y""
    DstPort      1
  }
  Line {
    SrcBlock      "" Ground ""
    SrcPort      1
    DstBlock      "" SFunction ""
    DstPort      1
  }
  Line {
    SrcBlock      "" Demux ""
    SrcPort      1
    DstBlock      "" Terminator ""
    DstPort      1
  }
  Line {
    SrcBlock      "" SFunction ""
    SrcPort      1
    DstBlock      "" Demux ""
"
    str += "    DstPort      1
  }
      }
    }
"

    Return str

  End Function

  ' we need to generate to ThermoFlo state flow chart
  Private Function GetToTFloStateFlow(ByVal toTFlo As MatlabToThermoFlo) As String
    Dim varName As String = toTFlo.varName
    Dim strName As String = "ToELBEVEL"
    Dim str As String = ""

    ' The chart object refers to its sibling objects by offset from chartID: state +1 (treeNode),
    ' junction +2, transition +3 and data +4. These must match the ids written below.
    str += "  chart {
    id          " + CStr(toTFlo.chartID) + "
    name        """ + varName + """
    windowPosition      [326.813 284.45 200.25 189.75]
    viewLimits        [0 156.75 0 153.75]
    screen        [1 1 1280 1024 1.333333333333333]
    treeNode        [0 " + CStr(toTFlo.chartID + 1) + " 0 0]
    firstTransition      " + CStr(toTFlo.chartID + 3) + "
    firstJunction      " + CStr(toTFlo.chartID + 2) + "
    viewObj        " + CStr(toTFlo.chartID) + "
    machine        1
    toolbarMode        LIBRARY_TOOLBAR
    decomposition      CLUSTER_CHART
"
    ' The embedded script is function ToELBEVEL(u). It opens "<varName>.txt" for writing, which
    ' replaces any earlier contents, prints u as %6.2f followed by \r\n, and closes the file.
    ' Single \n sequences separate script lines. The doubled backslashes leave a literal \r\n for
    ' fprintf. The adjacent quoted chunks are joined by the file format, so the break inside
    ' "fclose" is harmless.
    str += "    type        EML_CHART
    firstData        " + CStr(toTFlo.chartID + 4) + "
    chartFileNumber      " + CStr(toTFlo.id) + "
    disableImplicitCasting  1
    eml {
      name          """ + strName + """
    }
  }
  state {
    id          " + CStr(toTFlo.chartID + 1) + "
    labelString        ""eML_blk_kernel()""
    position        [18 64.5 118 66]
    fontSize        12
    chart        " + CStr(toTFlo.chartID) + "
    treeNode        [" + CStr(toTFlo.chartID) + " 0 0 0]
    superState        SUBCHART
    subviewer        " + CStr(toTFlo.chartID) + "
    type        FUNC_STATE
    decomposition      CLUSTER_STATE
    eml {
      isEML          1
      script          ""function " + strName + "(u)\ncoder.extrinsic('fopen')\ncoder.extrinsic('fprintf')\ncoder.extrinsic('fclo""
      ""se')\n%#codegen\n\nfileID = fopen('" + toTFlo.varName + ".txt','w');\nfprintf(fileID,'%6.2f\\r\\n""
      ""',u);\nfclose(fileID);\n""
      editorLayout        ""100 M4x1[10 5 700 500]""
"
    ' A default transition with no source state runs into the connective junction and calls
    ' eML_blk_kernel(). This is what makes the function state run on each chart execution.
    str += "    }
  }
  junction {
    id          " + CStr(toTFlo.chartID + 2) + "
    position        [23.5747 49.5747 7]
    chart        " + CStr(toTFlo.chartID) + "
    linkNode        [" + CStr(toTFlo.chartID) + " 0 0]
    subviewer        " + CStr(toTFlo.chartID) + "
    type        CONNECTIVE_JUNCTION
  }
  transition {
    id          " + CStr(toTFlo.chartID + 3) + "
    labelString        ""{eML_blk_kernel();}""
    labelPosition      [32.125 19.875 102.544 14.964]
    fontSize        12
    src {
      intersection        [0 0 1 0 23.5747 14.625 0 0]
    }
    dst {
      id          " + CStr(toTFlo.chartID + 2) + "
      intersection        [7 0 -1 -1 23.5747 42.5747 0 0]
    }
    midPoint        [23.5747 24.9468]
    chart        " + CStr(toTFlo.chartID) + "
    linkNode        [" + CStr(toTFlo.chartID) + " 0 0]
"
    ' The input data u inherits its size, type and complexity from the connected Simulink signal.
    str += "    dataLimits        [23.575 23.575 14.625 34.575]
    subviewer        " + CStr(toTFlo.chartID) + "
    drawStyle        SMART
    executionOrder      1
  }
  data {
    id          " + CStr(toTFlo.chartID + 4) + "
    name        ""u""
    linkNode        [" + CStr(toTFlo.chartID) + " 0 0]
    scope        INPUT_DATA
    machine        1
    props {
      array {
  size      ""-1""
      }
      type {
  method      SF_INHERITED_TYPE
  primitive    SF_DOUBLE_TYPE
      }
      complexity        SF_COMPLEX_INHERITED
    }
    dataType        ""Inherit: Same as Simulink""
      complexity        SF_COMPLEX_INHERITED
  }
  instance {
"
    ' The instance ties the chart, by its name varName and machine 1, to the library block of the
    ' same name.
    str += "    id          " + CStr(toTFlo.chartID + 5) + "
    name        """ + varName + """
    machine        1
    chart        " + CStr(toTFlo.chartID) + "
  }
"
    Return str
  End Function

  ' we need to generate from ThermoFlo state flow chart
  Private Function GetFromTFloStateFlow(ByVal fromTFlo As MatlabFromThermoFlo) As String
    Dim varName As String = fromTFlo.varName
    Dim strName As String = "FromELBEVEL"
    Dim str As String = ""

    ' Same id layout as GetToTFloStateFlow. Only the window position, script and data differ.
    str += "  chart {
    id          " + CStr(fromTFlo.chartID) + "
    name        """ + varName + """
    windowPosition      [311.813 299.45 200.25 189.75]
    viewLimits        [0 156.75 0 153.75]
    screen        [1 1 1280 1024 1.333333333333333]
"
    str += "    treeNode        [0 " + CStr(fromTFlo.chartID + 1) + " 0 0]
    firstTransition      " + CStr(fromTFlo.chartID + 3) + "
    firstJunction      " + CStr(fromTFlo.chartID + 2) + "
    viewObj        " + CStr(fromTFlo.chartID) + "
    machine        1
    decomposition      CLUSTER_CHART
    type        EML_CHART
    firstData        " + CStr(fromTFlo.chartID + 4) + "
    chartFileNumber      " + CStr(fromTFlo.id) + "
    disableImplicitCasting  1
    eml {
      name          """ + strName + """
    }
  }
  state {
    id          " + CStr(fromTFlo.chartID + 1) + "
    labelString        ""eML_blk_kernel()""
    position        [18 64.5 118 66]
    fontSize        12
    chart        " + CStr(fromTFlo.chartID) + "
    treeNode        [" + CStr(fromTFlo.chartID) + " 0 0 0]
    superState        SUBCHART
    subviewer        " + CStr(fromTFlo.chartID) + "
    type        FUNC_STATE
    decomposition      CLUSTER_STATE
"
    ' The script polls for "<varName>.txt". exist returns 0 while the file is absent, so the loop
    ' pauses one second and checks again, waiting with no time limit. Once the file is found, it
    ' reads the first number, sets i = 12 to leave the loop, deletes the file and returns that
    ' number as y. If the file is missing, the simulation blocks here.
    str += "    eml {
      isEML          1
      script          ""function y = " + strName + "\ncoder.extrinsic('exist')\ncoder.extrinsic('delete')\ncoder.extrinsic('pause""
      ""')\ncoder.extrinsic('textread')\n%#codegen\nx = 0.0;\ni=0;\nfileName='" + fromTFlo.varName + ".txt';\nwhile(i<10)\n  A=exist(fileN""
      ""ame,'file');\n  i=A;\n  if i==0\n     pause(1);\n  else\n     [x] = textread(fileName, '%f', 1);\n      i = 12;\n""
      ""      delete(fileName);\n  end\nend\ny = x;""
      editorLayout        ""100 M4x1[10 5 700 500]""
    }
  }
  junction {
    id          " + CStr(fromTFlo.chartID + 2) + "
    position        [23.5747 49.5747 7]
    chart        " + CStr(fromTFlo.chartID) + "
    linkNode        [" + CStr(fromTFlo.chartID) + " 0 0]
    subviewer        " + CStr(fromTFlo.chartID) + "
    type        CONNECTIVE_JUNCTION
  }
  transition {
    id          " + CStr(fromTFlo.chartID + 3) + "
    labelString        ""{eML_blk_kernel();}""
    labelPosition      [32.125 19.875 102.544 14.964]
    fontSize        12
    src {
      intersection        [0 0 1 0 23.5747 14.625 0 0]
    }
"
    str += "    dst {
      id          " + CStr(fromTFlo.chartID + 2) + "
      intersection        [7 0 -1 -1 23.5747 42.5747 0 0]
    }
    midPoint        [23.5747 24.9468]
    chart        " + CStr(fromTFlo.chartID) + "
    linkNode        [" + CStr(fromTFlo.chartID) + " 0 0]
    dataLimits        [23.575 23.575 14.625 34.575]
    subviewer        " + CStr(fromTFlo.chartID) + "
    drawStyle        SMART
    executionOrder      1
  }
  data {
    id          " + CStr(fromTFlo.chartID + 4) + "
    name        ""y""
    linkNode        [" + CStr(fromTFlo.chartID) + " 0 0]
    scope        OUTPUT_DATA
    machine        1
    props {
      array {
  size      ""-1""
      }
      type {
  primitive    SF_DOUBLE_TYPE
      }
"
    str += "      frame          SF_FRAME_NO
      complexity        SF_COMPLEX_INHERITED
    }
    dataType        ""double""
      complexity        SF_COMPLEX_INHERITED
  }
  instance {
    id          " + CStr(fromTFlo.chartID + 5) + "
    name        """ + varName + """
    machine        1
    chart        " + CStr(fromTFlo.chartID) + "
  }
"
    Return str

  End Function

  ''' <summary>
  ''' Both lists arrive already numbered by GetMatlabFileContents. This function only arranges their
  ''' fragments inside the fixed library text.
  ''' </summary>
  Private Function GetMatlabString(ByVal lstToThermoFlos As List(Of MatlabToThermoFlo),
                                   ByVal lstFromThermoFlos As List(Of MatlabFromThermoFlo)) As String

    ' These flags only control whether the Inport and Outport default blocks are written into
    ' BlockParameterDefaults.
    Dim bToELBEVEL As Boolean = True
    Dim bFromELBEVEL As Boolean = True
    If lstToThermoFlos.Count = 0 Then bToELBEVEL = False
    If lstFromThermoFlos.Count = 0 Then bFromELBEVEL = False

    Dim str As String = ""
    'this is file header
    str = "Library {
  Name        ""ThermoFloV6""
  Version      6.0
  SavedCharacterEncoding  ""windows-1252""
  LibraryType      ""BlockLibrary""
  SaveDefaultBlockParams  on
  ScopeRefreshTime    0.035000
  OverrideScopeRefreshTime on
  DisableAllScopes    off
  Created      ""Fri Aug 24 14:51:11 2012""
  Creator      ""ELBEVEL-ThermoFlo""
  UpdateHistory      ""UpdateHistoryNever""
  ModifiedByFormat    ""%<Auto>""
  LastModifiedBy    ""ELBEVEL-ThermoFlo""
  ModifiedDateFormat    ""%<Auto>""
  LastModifiedDate    ""Fri Sep 14 13:01:09 2012""
  ModelVersionFormat    ""1.%<AutoIncrement:12>""
  ConfigurationManager    ""None""
  SampleTimeColors    off
  LibraryLinkDisplay    ""none""
  WideLines      off
  ShowLineDimensions    off
  ShowPortDataTypes    off
  ShowLoopsOnError    on
  IgnoreBidirectionalLines off
"
    str += "  ShowStorageClass    off
  ShowTestPointIcons    on
  ShowViewerIcons    on
  SortedOrder      off
  ExecutionContextIcon    off
  ShowLinearizationAnnotations on
  BlockNameDataTip    off
  BlockParametersDataTip  off
  BlockDescriptionStringDataTip  off
  ToolBar      on
  StatusBar      on
  BrowserShowLibraryLinks off
  BrowserLookUnderMasks    off
  SimulationMode    ""normal""
  LinearizationMsg    ""none""
  Profile      off
  ParamWorkspaceSource    ""MATLABWorkspace""
  RecordCoverage    off
  CovSaveName      ""covdata""
  CovMetricSettings    ""dw""
  CovNameIncrementing    off
  CovHtmlReporting    on
  covSaveCumulativeToWorkspaceVar on
  CovSaveSingleToWorkspaceVar on
  CovCumulativeReport    off
"
    str += "  CovReportOnPause    on
  ExtModeBatchMode    off
  ExtModeEnableFloating    on
  ExtModeTrigType    ""manual""
  ExtModeTrigMode    ""normal""
  ExtModeTrigPort    ""1""
  ExtModeTrigElement    ""any""
  ExtModeTrigDuration    1000
  ExtModeTrigDurationFloating ""auto""
  ExtModeTrigHoldOff    0
  ExtModeTrigDelay    0
  ExtModeTrigDirection    ""rising""
  ExtModeTrigLevel    0
  ExtModeArchiveMode    ""off""
  ExtModeAutoIncOneShot    off
  ExtModeIncDirWhenArm    off
  ExtModeAddSuffixToVar    off
  ExtModeWriteAllDataToWs off
  ExtModeArmWhenConnect    on
  ExtModeSkipDownloadWhenConnect off
  ExtModeLogAll      on
  ExtModeAutoUpdateStatusClock on
  ShowModelReferenceBlockVersion off
  ShowModelReferenceBlockIO off
  BlockDefaults {
"
    str += "    ForegroundColor      ""black""
    BackgroundColor      ""white""
    DropShadow        off
    NamePlacement      ""normal""
    FontName        ""Helvetica""
    FontSize        10
    FontWeight        ""normal""
    FontAngle        ""normal""
    ShowName        on
    Orientation        ""right""
  }
  AnnotationDefaults {
    HorizontalAlignment      ""center""
    VerticalAlignment      ""middle""
    ForegroundColor      ""black""
    BackgroundColor      ""white""
    DropShadow        off
    FontName        ""Helvetica""
    FontSize        10
    FontWeight        ""normal""
    FontAngle        ""normal""
  }
  LineDefaults {
    FontName        ""Helvetica""
    FontSize        9
"
    str += "    FontWeight        ""normal""
    FontAngle        ""normal""
  }
  BlockParameterDefaults {
    Block {
      BlockType          Demux
      Outputs          ""4""
      DisplayOption        ""none""
      BusSelectionMode        off
    }
    Block {
      BlockType          Ground
    }
"
    ' Inport defaults are needed only when at least one To subsystem contains an Inport.
    If bToELBEVEL Then
      str += "    Block {
      BlockType          Inport
      Port          ""1""
      BusOutputAsStruct        off
      PortDimensions        ""-1""
      SampleTime        ""-1""
      SignalType        ""auto""
      SamplingMode        ""auto""
      LatchInput off
      Interpolate        on
  DataType   ""auto""
  OutDataType   ""fixdt(1,16,0)""
"
      str += "  OutScaling   ""[]""
  UseBusObject   off
  BusObject   ""BusObject""
    }
"
    End If
    ' Likewise, Outport defaults are written only when a From subsystem contains an Outport.
    If bFromELBEVEL Then
      str += "    Block {
      BlockType          Outport
      Port          ""1""
      BusOutputAsStruct        off
      PortDimensions        ""-1""
      SampleTime        ""-1""
      SignalType        ""auto""
      SamplingMode        ""auto""
      OutputWhenDisabled      ""held""
      InitialOutput        ""[]""
  DataType   ""auto""
  OutDataType   ""fixdt(1,16,0)""
  OutScaling   ""[]""
  UseBusObject   off
  BusObject   ""BusObject""
    }
"
    End If
    str += "    Block {
      BlockType          S-Function
      FunctionName        ""system""
      SFunctionModules        ""''""
      PortCounts        ""[]""
"
    str += "    }
    Block {
      BlockType          SubSystem
      ShowPortLabels        ""on""
      Permissions        ""ReadWrite""
      PermitHierarchicalResolution ""All""
      TreatAsAtomicUnit        off
      SystemSampleTime        ""-1""
      RTWFcnNameOpts        ""Auto""
      RTWFileNameOpts        ""Auto""
      SimViewingDevice        off
      DataTypeOverride        ""UseLocalSettings""
      MinMaxOverflowLogging   ""UseLocalSettings""
    }
    Block {
      BlockType          Terminator
    }
  }
  System {
    Name        ""ThermoFloV6""
    Location        [483, 230, 745, 357]
    Open        off
    ModelBrowserVisibility  off
    ModelBrowserWidth      200
    ScreenColor        ""white""
"
    str += "    PaperOrientation      ""landscape""
    PaperPositionMode      ""auto""
    PaperType        ""usletter""
    PaperUnits        ""inches""
    ZoomFactor        ""100""
    ReportName        ""simulink-default.rpt""
"
    'blocks
    For Each aFromThermoFlo In lstFromThermoFlos
      str += GetFromTFloBlock(aFromThermoFlo)
    Next
    For Each aToThermoFlo In lstToThermoFlos
      str += GetToTFloBlock(aToThermoFlo)
    Next

    ' Machine id 1 is the id every chart and instance references as "machine 1". firstTarget
    ' points at target 14 written at the end.
    str += "  }
}
Stateflow {
  machine {
    id          1
    name        ""tpa543c3cc_2b67_4216_8f14_bd0dab838c68_saveas""
    created        ""24-Aug-2012 14:51:17""
    isLibrary        1
    firstTarget        14
    sfVersion        76014001.00040001
  }
"
    'statflow
    For Each aFromThermoFlo In lstFromThermoFlos
      str += GetFromTFloStateFlow(aFromThermoFlo)
    Next
    For Each aToThermoFlo In lstToThermoFlos
      str += GetToTFloStateFlow(aToThermoFlo)
    Next

    ' The two targets use ids 14 and 15, which chartID skips. The linkNode values chain 14 to 15
    ' as a two-element list under machine 1.
    str += "  target {
    id          14
    name        ""sfun""
    description        ""Default Simulink S-Function Target.""
    machine        1
    linkNode        [1 0 15]
  }
  target {
    id          15
    codeFlags        "" comments=1 autocomments=0 emitdescriptions=1 statebitsets=1 databitsets=1 emitlogicalops=1 elseif""
    ""detection=1 constantfolding=1 redundantloadelimination=0 exportcharts=0 ioformat=0 initializer=0 multiinstanced=0""
    machine        1
    linkNode        [1 14 0]
  }
}"

    ' With no external expressions, the result is still a complete library with an empty system,
    ' the machine and both targets.
    Return str
  End Function

  ''' <summary>
  ''' File.WriteAllText creates the file or overwrites an existing one.
  ''' </summary>
  Public Sub CreateMatlabModelFile(ByVal fileName As String)
    Dim str = GetMatlabFileContents()
    File.WriteAllText(fileName, str)
  End Sub

  Public Function GetMatlabFileContents() As String
    Dim str As String = ""

    Dim lstToThermoFlos As New List(Of MatlabToThermoFlo)
    Dim lstFromThermoFlos As New List(Of MatlabFromThermoFlo)
    ' The expressions are read at call time, so the output reflects the current model contents.
    Dim lstExpression = CMod.expressionInfos
    Dim nToid As Integer = 0
    Dim nFromid As Integer = 0
    Dim nId As Integer = 0

    ' Expressions of any other type are skipped. Counters are incremented before construction, so
    ' the first entry of each kind gets 1. For example, an input, an output and then an input give
    ' To(toID 1, id 1), From(fromID 1, id 2) and To(toID 2, id 3).
    For Each exp In lstExpression
      If exp.expType = GlbVariation.ExpressionInfo.ExpressionType.External_Input Then
        nToid += 1
        nId += 1
        Dim toEle = New MatlabToThermoFlo(exp, nToid, nId)
        lstToThermoFlos.Add(toEle)
      ElseIf exp.expType = GlbVariation.ExpressionInfo.ExpressionType.External_Output Then
        nFromid += 1
        nId += 1
        Dim fromEle = New MatlabFromThermoFlo(exp, nFromid, nId)
        lstFromThermoFlos.Add(fromEle)
      End If
    Next

    ' The lists are passed in discovery order. GetMatlabString does not reorder the entries within
    ' each list.
    str = GetMatlabString(lstToThermoFlos, lstFromThermoFlos)

    Return str
  End Function

End Module

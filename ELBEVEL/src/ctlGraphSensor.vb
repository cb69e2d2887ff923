' Draws bar and time-series charts of sensor readings on a ZedGraph control, for temperature,
' pressure, flow-rate and function sensors. The sensor-type, display-option and transient combo
' boxes each lead to CreateGraphOfCurrentType. That method picks CreateGraph for a bar chart of
' the latest values, or CreateTransientGraph for curves against time. Both read the shared sensor
' lists on CMod and the intermediate results stored in resInter. An optional sensor selection
' control, created from the filter link, decides which sensor indices are plotted. Stored values
' are converted from SI to the chosen result units before they are drawn.
Imports ZedGraph
Imports GlbResults
Imports GlbSensor
Imports GlbUnit
Imports GlbApplication
Imports GlbMain
Imports GlbUtility
Imports GlbDocks

Public Class ctlGraphSensor
    ''' <summary>
    ''' Latest intermediate results, holding the min/max values, per-loop results and time steps.
    ''' Only SetResInter and a non-Nothing argument to CreateGraphOfCurrentType replace it.
    ''' </summary>
    Private resInter As Result.ResultsIntermediate
    ''' <summary>
    ''' Which groups to plot: sensor readings, the min/max series, or both. It is set straight from
    ''' cboDisplaySensors.SelectedIndex, so the combo items must stay in the same order as the enum
    ''' values 0, 1 and 2.
    ''' </summary>
    Dim dispOpt As DisplayOption = DisplayOption.All
    ''' <summary>
    ''' Stays Nothing until the filter link is first clicked; until then every sensor counts as
    ''' displayed.
    ''' </summary>
    Dim ctlSensSelection As ctlSensorSelection

    Private Enum DisplayOption
        All = 0
        MySensors = 1
        MinMax = 2
    End Enum

#Region "Set Intermediate Results"
    ''' <summary>
    ''' Only stores the results and does not redraw; the chart changes on the next
    ''' CreateGraphOfCurrentType call.
    ''' </summary>
    Public Sub SetResInter(ByVal interRes As Result.ResultsIntermediate)
        Me.resInter = interRes
    End Sub
#End Region

#Region "Create Graph"
    ''' <summary>
    ''' Setting SelectedIndex here fires each combo's SelectedIndexChanged handler, so the first
    ''' graph is drawn during Load. This happens only when _appInfo is set.
    ''' </summary>
    Private Sub ctlGraphSensor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If _appInfo Is Nothing = False Then
                Me.cboSensorType.SelectedIndex = 0
                Me.cboDisplaySensors.SelectedIndex = 0
                Me.cboTransient.SelectedIndex = 0
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' The index is a position in CMod.sensors, or in the function list for function sensors. It is
    ''' the same index space handed to the selection control through SetSensors.
    ''' </summary>
    Public Function IsSensorDisplayed(ByVal i As Integer) As Boolean
        If Me.ctlSensSelection Is Nothing Then
            Return True
        End If
        Return ctlSensSelection.IsSensorDisplayed(i)
    End Function

    ''' <summary>
    ''' Builds a bar chart of the latest reading of each displayed sensor, plus min/max bars from
    ''' resInter. A counting pass sizes the label and value arrays exactly, then a filling pass
    ''' writes into them. Both passes must apply the same filters, or the fill will run past or fall
    ''' short of the arrays. Example: in All mode with 3 temperature sensors that have results,
    ''' iCount = 3 + 2 = 5. Sensors fill slots 0 to 2, then TMax goes in slot 3 and TMin in slot 4.
    ''' </summary>
    Public Sub CreateGraph(ByVal zgc As ZedGraphControl, ByVal sensType As Sensor.SensorType)
        'clear out the last graph
        zgc.GraphPane.CurveList.Clear()
        zgc.GraphPane.GraphObjList.Clear()

        Dim arLabels() As String
        Dim myPane As GraphPane = zgc.GraphPane
        Dim iCount, iIndex As Integer
        Dim strTypeName As String
        Dim unt As Unit = Nothing
        Dim i, j As Integer
        Dim sensFunc As SensorFunction
        Dim sens As Sensor
        Dim lstSens As List(Of SensorFunction) = Nothing

        ' Defaults to "Temperature" for any type not listed, and falls back to the temperature
        ' unit in Case Else.
        strTypeName = "Temperature"
        Select Case sensType
            Case Sensor.SensorType.Temp
                unt = appInfo.resTempUnit
                strTypeName = "Temperature"
            Case Sensor.SensorType.Pressure
                unt = appInfo.resPresUnit
                strTypeName = "Pressure"
            Case Sensor.SensorType.FlowRate
                unt = appInfo.resFlowRateUnit
                strTypeName = "Flow Rate"
            Case Sensor.SensorType.FunctionSensor
                ' Function sensors have no unit, so their values are never converted and the axis
                ' title has no unit suffix.
                unt = Nothing
                strTypeName = "Function"
            Case Else
                unt = appInfo.resTempUnit
        End Select
        myPane.Title.Text = strTypeName & " Sensors"

        iCount = 0

        ' Counting pass for sensor bars: only displayed sensors whose result list is non-empty get
        ' a bar.
        If Me.dispOpt = DisplayOption.All OrElse Me.dispOpt = DisplayOption.MySensors Then
            If sensType = Sensor.SensorType.FunctionSensor Then
                lstSens = CMod.GetAllSensorFunctionsIncluded()
                For i = 0 To lstSens.Count - 1
                    If IsSensorDisplayed(i) AndAlso lstSens(i).sensResult IsNot Nothing AndAlso (lstSens(i).sensResult.Count > 0) Then
                        sensFunc = lstSens(i)
                        iCount = iCount + 1
                    End If
                Next
            Else
                ' i runs over every sensor of every type, so IsSensorDisplayed gets the global
                ' position and not a position within this type.
                For i = 0 To CMod.sensors.Count - 1
                    sens = CMod.sensors(i)
                    If sens.sensType = sensType Then
                        If IsSensorDisplayed(i) AndAlso sens.sensResult IsNot Nothing AndAlso (sens.sensResult.Count > 0) Then
                            iCount = iCount + 1
                        End If
                    End If
                Next
            End If
        End If


        ' Min/max bars: temperature adds one global TMax/TMin pair, and pressure and flow rate add
        ' one pair per loop result. Function sensors add none.
        If Me.dispOpt = DisplayOption.All OrElse Me.dispOpt = DisplayOption.MinMax Then
            If resInter IsNot Nothing Then
                Select Case sensType
                    Case Sensor.SensorType.Temp
                        iCount = iCount + 2
                    Case Sensor.SensorType.FlowRate, Sensor.SensorType.Pressure
                        iCount = iCount + resInter.lstLoopResults.Count * 2
                End Select
            End If
        End If

        ' With nothing to plot, the curves are already cleared, so resetting the axis labels
        ' leaves an empty pane.
        If iCount = 0 Then
            myPane.XAxis.Scale.TextLabels = Nothing
            myPane.YAxis.Scale.TextLabels = Nothing
            Exit Sub
        End If

        ReDim arLabels(iCount - 1)
        Dim listData(iCount - 1) As Double
        ' iIndex tracks the next free slot, shared by the sensor section and the pressure/flow
        ' min/max section.
        iIndex = 0

        If Me.dispOpt = DisplayOption.All OrElse Me.dispOpt = DisplayOption.MySensors Then
            'show the lastest sensor reading for each sensor
            If sensType = Sensor.SensorType.FunctionSensor Then
                Dim lstFuncs As List(Of SensorFunction) = CMod.GetAllSensorFunctionsIncluded()
                For i = 0 To lstFuncs.Count - 1
                    If Me.IsSensorDisplayed(i) Then
                        sensFunc = lstFuncs(i)
                        If sensFunc.sensResult IsNot Nothing AndAlso (sensFunc.sensResult.Count > 0) Then
                            arLabels(iIndex) = sensFunc.name
                            ' The last entry of sensResult is taken as the latest reading.
                            Dim val As Single = sensFunc.sensResult(sensFunc.sensResult.Count - 1)
                            listData(iIndex) = val
                            iIndex = iIndex + 1
                        End If
                    End If
                Next
            Else
                For i = 0 To CMod.sensors.Count - 1
                    sens = CMod.sensors(i)
                    If sens.sensType = sensType AndAlso Me.IsSensorDisplayed(i) AndAlso sens.sensResult IsNot Nothing AndAlso (sens.sensResult.Count > 0) Then
                        arLabels(iIndex) = sens.name
                        Dim val As Single = sens.sensResult(sens.sensResult.Count - 1)
                        'convert to display unit
                        If unt IsNot Nothing Then
                            ' Results are held in SI and shown in the user's chosen unit.
                            val = Util.Get_Value_From_SI(val, unt)
                        End If
                        listData(iIndex) = val
                        iIndex = iIndex + 1
                    End If
                Next
            End If

        End If

        'Now display min/max
        If Me.dispOpt = DisplayOption.All OrElse Me.dispOpt = DisplayOption.MinMax Then

            If resInter IsNot Nothing Then
                Select Case sensType
                    Case Sensor.SensorType.Temp
                        Dim tmax As Single
                        Dim tmin As Single
                        If unt IsNot Nothing Then
                            tmax = Util.Get_Value_From_SI(resInter.Tmax, unt)
                            tmin = Util.Get_Value_From_SI(resInter.Tmin, unt)
                        Else
                            tmax = resInter.Tmax
                            tmin = resInter.Tmin
                        End If
                        ' The temperature pair is written into the last two slots. These equal the
                        ' next free slots because temperature adds exactly two entries after all
                        ' sensor bars.
                        arLabels(arLabels.Length - 2) = "TMax"
                        listData(listData.Length - 2) = tmax
                        arLabels(arLabels.Length - 1) = "TMin"
                        listData(listData.Length - 1) = tmin
                    Case Sensor.SensorType.Pressure
                        ' j numbers the loops from 1 for the labels. With one pressure sensor and
                        ' two loops: slot 0 holds the sensor, and slots 1 to 4 hold PMax_1,
                        ' PMin_1, PMax_2, PMin_2.
                        j = 1
                        For Each lpInter As Result.ResultsIntermediate.LoopResultInter In resInter.lstLoopResults
                            Dim pmax As Single
                            Dim pmin As Single
                            If unt IsNot Nothing Then
                                pmax = Util.Get_Value_From_SI(lpInter.Pmax, unt)
                                pmin = Util.Get_Value_From_SI(lpInter.Pmin, unt)
                            Else
                                pmax = lpInter.Pmax
                                pmin = lpInter.Pmin
                            End If
                            arLabels(iIndex) = "PMax_" & j
                            listData(iIndex) = pmax
                            arLabels(iIndex + 1) = "PMin_" & j
                            listData(iIndex + 1) = pmin
                            iIndex = iIndex + 2
                            j = j + 1
                        Next
                    Case Sensor.SensorType.FlowRate
                        j = 1
                        For Each lpInter As Result.ResultsIntermediate.LoopResultInter In resInter.lstLoopResults
                            Dim frmax As Single
                            Dim frmin As Single
                            If unt IsNot Nothing Then
                                frmax = Util.Get_Value_From_SI(lpInter.FRmax, unt)
                                frmin = Util.Get_Value_From_SI(lpInter.FRmin, unt)
                            Else
                                frmax = lpInter.FRmax
                                frmin = lpInter.FRmin
                            End If
                            arLabels(iIndex) = "FRMax_" & j
                            listData(iIndex) = frmax
                            arLabels(iIndex + 1) = "FRMin_" & j
                            listData(iIndex + 1) = frmin
                            iIndex = iIndex + 2
                            j = j + 1
                        Next
                End Select
            End If

        End If
        ' Bar orientation comes from the graph preferences, and the labels go on whichever axis
        ' the bars grow from.
        If appInfo.graphPrefs.isBarHorizontal = False Then
            Me.SetAxisParametersVert(strTypeName, unt, arLabels, listData, myPane, zgc)
        Else
            Me.SetAxisParametersHoriz(strTypeName, unt, arLabels, listData, myPane, zgc)
        End If
    End Sub
    ''' <summary>
    ''' Horizontal bars: labels become a text Y axis, and the values are passed as X with BarBase.Y
    ''' so each bar extends along X. AxisChange recalculates the scale ranges after the data is set.
    ''' </summary>
    Private Sub SetAxisParametersHoriz(ByVal typeName As String, ByVal unt As Unit, ByVal labels() As String, ByVal values() As Double, ByRef myPane As GraphPane, ByRef zgc As ZedGraphControl)
        myPane.XAxis.Title.Text = typeName
        If unt IsNot Nothing Then
            myPane.XAxis.Title.Text = myPane.XAxis.Title.Text & " (" & unt.ToString & ")"
        End If
        myPane.YAxis.Title.Text = ""
        myPane.YAxis.Scale.TextLabels = labels
        myPane.YAxis.Type = AxisType.Text

        myPane.XAxis.Type = AxisType.Linear
        myPane.YAxis.Scale.FontSpec.Angle = appInfo.graphPrefs.ivAxisTextAngle
        myPane.YAxis.Scale.FontSpec.Size = appInfo.graphPrefs.ivAxisTextSize

        'Bar graph
        Dim curve1 As BarItem

        curve1 = myPane.AddBar("", values, Nothing, Color.Red)

        myPane.BarSettings.Type = BarType.SortedOverlay
        myPane.BarSettings.Base = BarBase.Y
        zgc.AxisChange()
    End Sub
    ''' <summary>
    ''' Vertical bars: the mirror of SetAxisParametersHoriz, with labels on a text X axis and values
    ''' as Y heights from BarBase.X.
    ''' </summary>
    Private Sub SetAxisParametersVert(ByVal typeName As String, ByVal unt As Unit, ByVal labels() As String, ByVal values() As Double, ByRef myPane As GraphPane, ByRef zgc As ZedGraphControl)
        myPane.YAxis.Title.Text = typeName
        If unt IsNot Nothing Then
            myPane.YAxis.Title.Text = myPane.YAxis.Title.Text & " (" & unt.ToString & ")"
        End If
        myPane.XAxis.Title.Text = ""

        myPane.XAxis.Scale.TextLabels = labels
        myPane.XAxis.Type = AxisType.Text

        myPane.YAxis.Type = AxisType.Linear
        myPane.XAxis.Scale.FontSpec.Angle = appInfo.graphPrefs.ivAxisTextAngle
        myPane.XAxis.Scale.FontSpec.Size = appInfo.graphPrefs.ivAxisTextSize

        'Bar graph
        Dim curve1 As BarItem
        curve1 = myPane.AddBar("", Nothing, values, Color.Red)

        myPane.BarSettings.Type = BarType.SortedOverlay
        myPane.BarSettings.Base = BarBase.X
        zgc.AxisChange()
    End Sub

    ''' <summary>
    ''' Sets titles and linear axes for the time-series chart. The curves are already added by
    ''' CreateTransientGraph before this is called.
    ''' </summary>
    Private Sub SetAxisParametersTransient(ByVal typeName As String, ByVal unt As Unit, ByVal values() As Double, ByRef myPane As GraphPane, ByRef zgc As ZedGraphControl)
        myPane.YAxis.Title.Text = typeName
        If unt IsNot Nothing Then
            myPane.YAxis.Title.Text = myPane.YAxis.Title.Text & " (" & unt.ToString & ")"
        End If

        myPane.XAxis.Title.Text = ""

        myPane.XAxis.Type = AxisType.Linear
        myPane.YAxis.Type = AxisType.Linear
        myPane.XAxis.Scale.FontSpec.Angle = appInfo.graphPrefs.ivAxisTextAngle
        myPane.XAxis.Scale.FontSpec.Size = appInfo.graphPrefs.ivAxisTextSize

        zgc.AxisChange()
    End Sub

    ''' <summary>
    ''' Plots each displayed sensor's whole result history, plus the min/max histories, as curves
    ''' against resInter.timeSteps. It returns with an empty pane when no results are stored. Each
    ''' curve gets the next colour and symbol from local counters, so a redraw always assigns them
    ''' in the same order.
    ''' </summary>
    Public Sub CreateTransientGraph(ByVal zgc As ZedGraphControl, ByVal sensType As Sensor.SensorType)
        'clear out the last graph
        zgc.GraphPane.CurveList.Clear()
        zgc.GraphPane.GraphObjList.Clear()

        Dim myPane As GraphPane = zgc.GraphPane
        Dim typeName As String

        If Me.resInter Is Nothing Then
            Exit Sub
        End If

        myPane.Legend.FontSpec.Size = appInfo.graphPrefs.legendTextSize

        Dim iCount As Integer

        Dim unt As Unit = Nothing
        typeName = "Temperature"
        Select Case sensType
            Case Sensor.SensorType.FunctionSensor
                unt = Nothing
                typeName = "Function"
            Case Sensor.SensorType.Temp
                unt = appInfo.resTempUnit
                typeName = "Temperature"
            Case Sensor.SensorType.Pressure
                unt = appInfo.resPresUnit
                typeName = "Pressure"
            Case Sensor.SensorType.FlowRate
                unt = appInfo.resFlowRateUnit
                typeName = "Flow Rate"
            Case Else
                unt = appInfo.resTempUnit
        End Select
        myPane.Title.Text = typeName & " Sensors"

        iCount = 0
        Dim i, j As Integer
        Dim listData() As Double
        Dim sensFunc As SensorFunction
        Dim sens As Sensor
        Dim lstSens As List(Of SensorFunction) = Nothing


        ' The count includes displayed sensors even without results. It only decides whether
        ' anything is drawn at all; the arrays are sized from the time steps, not from this count.
        If Me.dispOpt = DisplayOption.All OrElse Me.dispOpt = DisplayOption.MySensors Then
            If sensType = Sensor.SensorType.FunctionSensor Then
                lstSens = CMod.GetAllSensorFunctionsIncluded()
                For i = 0 To lstSens.Count - 1
                    If Me.IsSensorDisplayed(i) Then
                        sensFunc = lstSens(i)
                        iCount = iCount + 1
                    End If
                Next
            Else


                For i = 0 To CMod.sensors.Count - 1
                    If IsSensorDisplayed(i) Then
                        sens = CMod.sensors(i)
                        If sens.sensType = sensType Then
                            iCount = iCount + 1
                        End If
                    End If
                Next
            End If
        End If

        ' Same min/max count rule as CreateGraph, used here only for the zero test.
        If Me.dispOpt = DisplayOption.All OrElse Me.dispOpt = DisplayOption.MinMax Then
            If resInter IsNot Nothing Then
                Select Case sensType
                    Case Sensor.SensorType.Temp
                        iCount = iCount + 2
                    Case Sensor.SensorType.FlowRate, Sensor.SensorType.Pressure
                        iCount = iCount + resInter.lstLoopResults.Count * 2
                End Select
            End If
        End If

        If iCount = 0 Then
            myPane.XAxis.Scale.TextLabels = Nothing
            myPane.YAxis.Scale.TextLabels = Nothing
            Exit Sub
        End If

        Dim iTimeStep As Integer
        ' The time steps give the shared X values, and every Y array is sized to match them. So a
        ' sensor's result list must have no more entries than there are time steps.
        iTimeStep = Me.resInter.timeSteps.Count
        ReDim listData(iTimeStep - 1)
        Dim listValues(iTimeStep - 1) As Double
        Dim iIndexValues As Integer
        iIndexValues = 0
        For i = 0 To resInter.timeSteps.Count - 1
            listData(i) = resInter.timeSteps(i)
        Next

        ' Starting values for GetNextColor and GetNextShape, which advance them ByRef after each
        ' curve.
        Dim mySeed As Integer = 30
        Dim shape As Integer = 0

        If Me.dispOpt = DisplayOption.All OrElse Me.dispOpt = DisplayOption.MySensors Then
            If sensType = Sensor.SensorType.FunctionSensor Then
                Dim lstFuncs As List(Of SensorFunction) = CMod.GetAllSensorFunctionsIncluded()
                For i = 0 To lstFuncs.Count - 1
                    If Me.IsSensorDisplayed(i) Then
                        sensFunc = lstFuncs(i)
                        If sensFunc.sensResult IsNot Nothing AndAlso (sensFunc.sensResult.Count > 0) Then
                            ' The Y buffer is reused for every curve; zeroing it stops a shorter
                            ' series from keeping values left by the previous curve.
                            Array.Clear(listValues, 0, listValues.Length)
                            For j = 0 To sensFunc.sensResult.Count - 1
                                Dim val As Single = sensFunc.sensResult(j)
                                listValues(j) = val
                            Next
                            Dim curColor As Color = GetNextColor(mySeed)
                            ' Function curves are labelled with GetDisplayName; plain sensors are
                            ' labelled with their name.
                            Dim curve As CurveItem = myPane.AddCurve(sensFunc.GetDisplayName(), listData, listValues, curColor, GetNextShape(shape))
                            iIndexValues = iIndexValues + 1
                        End If

                    End If
                Next
            Else

                For i = 0 To CMod.sensors.Count - 1
                    If IsSensorDisplayed(i) Then
                        sens = CMod.sensors(i)
                        If sens.sensType = sensType Then
                            If sens.sensResult IsNot Nothing AndAlso (sens.sensResult.Count > 0) Then
                                Array.Clear(listValues, 0, listValues.Length)
                                For j = 0 To sens.sensResult.Count - 1
                                    Dim val As Single = sens.sensResult(j)
                                    'convert to display unit
                                    If unt IsNot Nothing Then
                                        ' Each point is converted from SI to the display unit
                                        ' before it is stored.
                                        val = Util.Get_Value_From_SI(val, unt)
                                    End If
                                    listValues(j) = val
                                Next
                                Dim curColor As Color = GetNextColor(mySeed)
                                Dim curve As CurveItem = myPane.AddCurve(sens.name, listData, listValues, curColor, GetNextShape(shape))
                                iIndexValues = iIndexValues + 1
                            End If
                        End If
                    End If
                Next
            End If
        End If

        'Now display min/max
        If Me.dispOpt = DisplayOption.All OrElse Me.dispOpt = DisplayOption.MinMax Then
            If resInter IsNot Nothing Then
                Select Case sensType
                    Case Sensor.SensorType.Temp
                        ' TMax reuses the listValues buffer while TMin gets its own array; the two
                        ' curves come from parallel lists read at the same index j.
                        Dim listTminData(iTimeStep - 1) As Double
                        For j = 0 To resInter.lstTmaxs.Count - 1
                            Dim tmax As Single
                            Dim tmin As Single
                            tmax = resInter.lstTmaxs(j)
                            tmin = resInter.lstTmins(j)

                            'convert to display unit
                            If unt IsNot Nothing Then
                                tmax = Util.Get_Value_From_SI(tmax, unt)
                                tmin = Util.Get_Value_From_SI(tmin, unt)
                            End If
                            listValues(j) = tmax
                            listTminData(j) = tmin
                        Next
                        Dim curColor As Color = GetNextColor(mySeed)
                        Dim curve As CurveItem = myPane.AddCurve("TMax", listData, listValues, curColor, GetNextShape(shape))
                        curColor = GetNextColor(mySeed)
                        curve = myPane.AddCurve("TMin", listData, listTminData, curColor, GetNextShape(shape))
                    Case Sensor.SensorType.Pressure
                        j = 1
                        ' Each loop gives a PMax_n/PMin_n pair of curves, with n counted from 1.
                        ' The min array is created fresh for every loop.
                        For Each lpInter As Result.ResultsIntermediate.LoopResultInter In resInter.lstLoopResults
                            'loop through pressure cycle
                            Dim listPminData(iTimeStep - 1) As Double
                            For i = 0 To lpInter.lstPmaxs.Count - 1
                                Dim pmax As Single
                                Dim pmin As Single
                                pmax = lpInter.lstPmaxs(i)
                                pmin = lpInter.lstPmins(i)

                                'convert to display unit
                                If unt IsNot Nothing Then
                                    pmax = Util.Get_Value_From_SI(pmax, unt)
                                    pmin = Util.Get_Value_From_SI(pmin, unt)
                                End If
                                listValues(i) = pmax
                                listPminData(i) = pmin
                            Next
                            Dim curve1 As CurveItem
                            Dim curveColor As Color = GetNextColor(mySeed)
                            Dim leg As String = "PMax_" & j
                            curve1 = myPane.AddCurve(leg, listData, listValues, curveColor, GetNextShape(shape))
                            curveColor = GetNextColor(mySeed)
                            leg = "PMin_" & j
                            curve1 = myPane.AddCurve(leg, listData, listPminData, curveColor, GetNextShape(shape))
                            j = j + 1
                        Next
                    Case Sensor.SensorType.FlowRate
                        j = 1
                        ' Same pattern as the pressure case, using the flow-rate max/min lists of
                        ' each loop.
                        For Each lpInter As Result.ResultsIntermediate.LoopResultInter In resInter.lstLoopResults
                            Dim listPminData(iTimeStep - 1) As Double
                            For i = 0 To lpInter.lstFRmaxs.Count - 1
                                Dim pmax As Single
                                Dim pmin As Single
                                pmax = lpInter.lstFRmaxs(i)
                                pmin = lpInter.lstFRmins(i)

                                'convert to display unit
                                If unt IsNot Nothing Then
                                    pmax = Util.Get_Value_From_SI(pmax, unt)
                                    pmin = Util.Get_Value_From_SI(pmin, unt)
                                End If
                                listValues(i) = pmax
                                listPminData(i) = pmin
                            Next
                            Dim curve1 As CurveItem
                            Dim curveColor As Color = GetNextColor(mySeed)
                            Dim leg As String = "FRMax_" & j
                            curve1 = myPane.AddCurve(leg, listData, listValues, curveColor, GetNextShape(shape))
                            curveColor = GetNextColor(mySeed)
                            leg = "FRMin_" & j
                            curve1 = myPane.AddCurve(leg, listData, listPminData, curveColor, GetNextShape(shape))
                            j = j + 1
                        Next
                End Select
            End If

        End If
        SetAxisParametersTransient(typeName, unt, listValues, myPane, zgc)
    End Sub


    ''' <summary>
    ''' Treats the index as a KnownColor value and skips rejected colours by moving forward. It then
    ''' moves one past the returned colour so the next call gives a new one. Once the index passes
    ''' 167 it wraps to 28; this check runs only after the skip loop.
    ''' </summary>
    Public Function GetNextColor(ByRef nextColorIndex As Integer) As Color
        Dim col As Color = Color.FromKnownColor(nextColorIndex)
        Do While IsBadColor(col) = True
            nextColorIndex += 1
            col = Color.FromKnownColor(nextColorIndex)
        Loop
        nextColorIndex += 1
        If nextColorIndex > 167 Then
            nextColorIndex = 28
        End If
        Return col
    End Function

    ''' <summary>
    ''' Returns the current index as the symbol type, then advances it, cycling 0 to 12. For
    ''' example, 12 is returned and the counter resets to 0.
    ''' </summary>
    Public Function GetNextShape(ByRef nextShapeIndex As Integer) As SymbolType
        Dim tempIndex As Integer = nextShapeIndex
        nextShapeIndex = nextShapeIndex + 1
        If nextShapeIndex > 12 Then
            nextShapeIndex = 0
        End If
        Return tempIndex
    End Function
    ''' <summary>
    ''' Each listed case has an empty body, so a match keeps bad = True; only Case Else clears it.
    ''' The rejected set is pale whites and creams, black, light slate gray, transparent and empty.
    ''' </summary>
    Public Function IsBadColor(ByVal col As Color) As Boolean
        Dim bad As Boolean = True
        Select Case col
            Case Color.AntiqueWhite
            Case Color.Black
            Case Color.Azure
            Case Color.Empty
            Case Color.FloralWhite
            Case Color.GhostWhite
            Case Color.LightYellow
            Case Color.LightSlateGray
            Case Color.Linen
            Case Color.MintCream
            Case Color.NavajoWhite
            Case Color.Snow
            Case Color.Transparent
            Case Color.White
            Case Color.WhiteSmoke
            Case Color.Beige
            Case Color.Bisque
            Case Color.BlanchedAlmond
            Case Color.Cornsilk
            Case Else
                bad = False
        End Select
        Return bad
    End Function
#End Region

#Region "Sensor Selection changed"
    ''' <summary>
    ''' The combo index plus one is the sensor type given to the selection control. The list is
    ''' rebuilt only when that type changes, so choices made for the same type are kept.
    ''' </summary>
    Private Sub cboType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSensorType.SelectedIndexChanged
        Try
            If Me.ctlSensSelection Is Nothing = False Then
                If Me.ctlSensSelection.sensType <> (cboSensorType.SelectedIndex + 1) Then
                    Me.ctlSensSelection.SetSensors(cboSensorType.SelectedIndex + 1, CMod.sensors, CMod.GetAllSensorFunctionsIncluded())
                End If
            End If
            ' Passing Nothing redraws with the stored resInter.
            Me.CreateGraphOfCurrentType(Nothing)
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' A non-Nothing argument replaces the stored results first. The combo indices 0 to 3 map to
    ''' temperature, pressure, flow rate and function, and cboTransient index 1 chooses the
    ''' time-series chart.
    ''' </summary>
    Public Sub CreateGraphOfCurrentType(ByVal interRes As Result.ResultsIntermediate)
        If interRes Is Nothing = False Then
            resInter = interRes
        End If

        Dim trans As Boolean = False 'transient
        If Me.cboTransient.SelectedIndex = 1 Then
            trans = True
        End If
        Select Case Me.cboSensorType.SelectedIndex
            Case 0 'temp
                If trans Then
                    Me.CreateTransientGraph(Me.ZedGraphControl1, Sensor.SensorType.Temp)
                Else
                    Me.CreateGraph(Me.ZedGraphControl1, Sensor.SensorType.Temp)
                End If
            Case 1 'Pressure
                If trans Then
                    Me.CreateTransientGraph(Me.ZedGraphControl1, Sensor.SensorType.Pressure)
                Else
                    Me.CreateGraph(Me.ZedGraphControl1, Sensor.SensorType.Pressure)
                End If
            Case 2 'FR
                If trans Then
                    Me.CreateTransientGraph(Me.ZedGraphControl1, Sensor.SensorType.FlowRate)
                Else
                    Me.CreateGraph(Me.ZedGraphControl1, Sensor.SensorType.FlowRate)
                End If
            Case 3 'Function
                If trans Then
                    Me.CreateTransientGraph(Me.ZedGraphControl1, Sensor.SensorType.FunctionSensor)
                Else
                    Me.CreateGraph(Me.ZedGraphControl1, Sensor.SensorType.FunctionSensor)
                End If
        End Select
        Me.Refresh()
    End Sub

    Private Sub cboDisplaySensors_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDisplaySensors.SelectedIndexChanged
        Try
            ' The redraw is skipped until results exist; the new option still takes effect on the
            ' next draw.
            Me.dispOpt = cboDisplaySensors.SelectedIndex
            If Me.resInter Is Nothing = False Then
                Me.CreateGraphOfCurrentType(Nothing)
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Index 1 means transient; the redraw happens only once results have been stored.
    ''' </summary>
    Private Sub cboTransient_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTransient.SelectedIndexChanged
        Try
            If Me.resInter Is Nothing = False Then
                Me.CreateGraphOfCurrentType(Nothing)
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' The selection control is created on first use, or again if it was disposed. It is then
    ''' refilled for the current type. A live dock window is shown again; otherwise a new docked
    ''' window is opened.
    ''' </summary>
    Private Sub llblFilterSensors_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblFilterSensors.LinkClicked
        Try
            If Me.ctlSensSelection Is Nothing = False Then
                If Me.ctlSensSelection.IsDisposed = True Then
                    Me.ctlSensSelection = New ctlSensorSelection(Me)
                End If
            Else
                Me.ctlSensSelection = New ctlSensorSelection(Me)
            End If
            Dim lstFuncs As List(Of SensorFunction) = CMod.GetAllSensorFunctionsIncluded()
            Me.ctlSensSelection.SetSensors(cboSensorType.SelectedIndex + 1, CMod.sensors, lstFuncs)
            If Me.ctlSensSelection.dck Is Nothing OrElse Me.ctlSensSelection.dck.IsDisposed Then
                Me.ctlSensSelection.dck = DockManager.ShowDockedCtl(Me.ctlSensSelection, "Sensor Selection", DockContentType.Sensors, Nothing)
            Else
                Me.ctlSensSelection.dck.Show()
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
#End Region

End Class

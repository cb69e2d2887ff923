' Builds a tab-separated summary of sensor results, one row per load case. ReadSensorResults first
' collects the column names: each sensor from CMod with its result unit, then each included sensor
' function. It then takes the last line of each load case's result file, converts the sensor
' values to display units, and hands everything to WriteSensorFile under the first numbered file
' name not yet in use. The endLoadCases, variables and paramVarIDs fields are not filled here, so
' they must be set before ReadSensorResults runs.
Imports System.Collections.Generic
Imports System.IO
Imports System.Text

Module GlbProject

    Public proj As Project

    Public Class Project
        Public fileName As String

        Public endLoadCases As List(Of GlbVariation.LoadCase)
        Public variables As List(Of GlbVariation.ExpressionInfo)

        ''' <summary>
        ''' These are indexes into both variables and each load case's values, and only these
        ''' indexes get a column in the output.
        ''' </summary>
        Public paramVarIDs As New List(Of Integer)  'id of parametric variables

        ''' <summary>
        ''' The key is the load case name. Each list follows the order of sensNames, but it can be
        ''' shorter when the result line has fewer fields.
        ''' </summary>
        Public sensValues As Dictionary(Of String, List(Of Single))
        Public sensNames As List(Of String)

        Public Sub ReadSensorResults()
            sensNames = New List(Of String)
            sensValues = New Dictionary(Of String, List(Of Single))

            'read the names of all sensors
            For i As Integer = 0 To CMod.sensors.Count - 1
                Dim sensor As GlbSensor.Sensor = CMod.sensors(i)
                Dim unitStr As String = ""
                Select Case sensor.sensType
                    Case GlbSensor.Sensor.SensorType.FlowRate
                        unitStr = appInfo.resFlowRateUnit.name
                    Case GlbSensor.Sensor.SensorType.Pressure
                        unitStr = appInfo.resPresUnit.name
                    Case GlbSensor.Sensor.SensorType.Temp
                        unitStr = appInfo.resTempUnit.name
                End Select
                ' Each name gets its unit in parentheses. A sensor type outside these three cases
                ' gets empty parentheses.
                sensNames.Add(sensor.name & " (" & unitStr & ")")
            Next

            'read the names of all sensor functions
            Dim allSensorFucs As List(Of GlbSensor.SensorFunction) = CMod.GetAllSensorFunctionsIncluded()
            For i As Integer = 0 To allSensorFucs.Count - 1
                Dim fuc As GlbSensor.SensorFunction = allSensorFucs(i)
                sensNames.Add(fuc.name)
            Next

            'read all value data
            Dim baseFileName As String = Util.getFileNameWOextFromFileName(Me.fileName)
            ' Two load cases with the same name make sensValues.Add throw an ArgumentException.
            For Each endLoad As GlbVariation.LoadCase In endLoadCases
                'search if there is a file baseFileName_LoadCaseName.sensor.xls
                'if it exist, read the data
                Dim eachFileName As String = baseFileName & "_" & endLoad.name & ".sensor.xls"
                If File.Exists(eachFileName) Then
                    Dim values As New List(Of Single)
                    ' The entry is added before the file is read, so an empty file still gives
                    ' this load case an empty list.
                    sensValues.Add(endLoad.name, values)

                    Dim strs() As String = File.ReadAllLines(eachFileName)
                    If strs.Length = 0 Then Continue For
                    ' Only the last line is read, which is the final row of results. Its first
                    ' field is a time value and the sensor fields follow it.
                    Dim line As String = strs(strs.Length - 1)
                    ' RemoveEmptyEntries merges consecutive tabs, so an empty cell shifts every
                    ' later value one column to the left.
                    Dim ss() As String = line.Split(New String() {vbTab}, StringSplitOptions.RemoveEmptyEntries)

                    ' With 5 sensors and a line of 4 fields, only 3 sensor values are read, from
                    ' ss(1) to ss(3).
                    Dim codeSensorCount As Integer = Math.Min(CMod.sensors.Count, ss.Length - 1)
                    Dim tstart As Single = Util.ConvertStringToSingle(ss(0))
                    For i As Integer = 1 To codeSensorCount
                        Dim s As String = ss(i)
                        If Util.IsNumber(s) Then
                            'convert to specific unit
                            Dim sensor As GlbSensor.Sensor = CMod.sensors(i - 1)
                            Select Case sensor.sensType
                                Case GlbSensor.Sensor.SensorType.FlowRate
                                    s = Util.Get_Value_From_SI(s, appInfo.resFlowRateUnit)
                                Case GlbSensor.Sensor.SensorType.Pressure
                                    s = Util.Get_Value_From_SI(s, appInfo.resPresUnit)
                                Case GlbSensor.Sensor.SensorType.Temp
                                    s = Util.Get_Value_From_SI(s, appInfo.resTempUnit)
                            End Select

                            values.Add(Util.ConvertStringToSingle(s))
                        Else
                            ' Single.MaxValue marks a cell that is not a number, which keeps the
                            ' later values in their columns.
                            values.Add(Single.MaxValue)
                        End If
                    Next

                    Dim fucSensorStart As Integer = codeSensorCount + 1
                    ' Example: with 5 sensors, 2 functions and 8 fields, start is 6, the count is
                    ' min(2, 8-1-5) = 2 and the end is 7. Function values are stored without any
                    ' unit conversion.
                    Dim fucSensorCount As Integer = Math.Min(allSensorFucs.Count, ss.Length - 1 - codeSensorCount)
                    Dim fucSensorEnd As Integer = fucSensorStart + fucSensorCount - 1

                    For i As Integer = fucSensorStart To fucSensorEnd
                        Dim s As String = ss(i)
                        If Util.IsNumber(s) Then
                            values.Add(Util.ConvertStringToSingle(s))
                        Else
                            values.Add(Single.MaxValue)
                        End If
                    Next
                End If
            Next

            'write the data
            Dim baseName As String = baseFileName & "_"
            Dim tail As String = ".sens.xls"
            ' This picks the first number with no existing file. For example, if _1 and _2 exist,
            ' the output goes to _3.
            Dim number = 1
            While File.Exists(baseName & number & tail)
                number = number + 1
            End While

            WriteSensorFile(baseName & number & tail)
        End Sub


        ''' <summary>
        ''' FileMode.Create overwrites an existing file. The header row lists the parametric
        ''' variables and then sensNames, in the same order the rows use.
        ''' </summary>
        Public Sub WriteSensorFile(ByVal fileName As String)
            Dim stream As New FileStream(fileName, FileMode.Create)
            Dim writer As StreamWriter = New StreamWriter(stream, Encoding.ASCII)

            writer.Write("Load Case Name" & vbTab)
            For i As Integer = 0 To variables.Count - 1
                If paramVarIDs.Contains(i) Then
                    writer.Write(variables(i).name & vbTab)
                End If
            Next

            For i As Integer = 0 To sensNames.Count - 1
                writer.Write(sensNames(i) & vbTab)
            Next
            writer.WriteLine()

            For Each endLoad As GlbVariation.LoadCase In endLoadCases
                Dim strLoadCase As String = endLoad.name

                writer.Write(strLoadCase & vbTab)
                For j As Integer = 0 To endLoad.values.Count - 1
                    ' The same paramVarIDs test as in the header keeps each value under its own
                    ' variable column.
                    If paramVarIDs.Contains(j) Then
                        writer.Write(endLoad.values(j) & vbTab)
                    End If
                Next

                ' A load case with no result file gets only its name and parameter columns.
                If sensValues.ContainsKey(strLoadCase) Then
                    Dim values As List(Of Single) = sensValues(strLoadCase)
                    For i As Integer = 0 To values.Count - 1
                        writer.Write(values(i) & vbTab)
                    Next
                End If
                writer.WriteLine()
            Next

            ' Because the writer uses ASCII encoding, any non-ASCII character in a name is written
            ' as '?'.
            writer.Flush()
            writer.Close()
            stream.Close()
        End Sub
    End Class

End Module

''' <summary>
''' A serializable text box placed on a model drawing stores its position, size and text, plus
''' string links to a parent part key and a sensor name rather than object references. These links
''' are resolved on demand against the current model CMod. GetText finds the named sensor or
''' function sensor and substitutes its latest result into the text, GetSensorPart and GetModel
''' locate the part and model the box belongs to, and IsInModel combines them to decide which model
''' view draws the box. ShouldDraw applies the hidden flag and the application's drawing options,
''' and GetAutoSize measures text for sizing a box.
''' </summary>
<Serializable()> Public Class clsTextBox
    'A text box to place on the model

    #Region "Class Data"

    Public txt As String
    Public x, y, width, height As Integer
    ''' <summary>
    ''' An empty or Nothing value means no sensor link, since VB's string comparison with "" treats
    ''' Nothing as equal.
    ''' </summary>
    Public sensorName As String 'Name of the sensor or function sensor associated to this textbox
    ''' <summary>
    ''' NoSensor versus any other value decides which appInfo option governs ShouldDraw.
    ''' FunctionSensor makes lookups use CMod.sensorFunctions instead of CMod.sensors.
    ''' </summary>
    Public sensType As Sensor.SensorType 'The type of sensor this textbox is associated to
    ''' <summary>
    ''' An empty key means the box belongs to the main model CMod (see GetModel).
    ''' </summary>
    Public parentPartGlobalKey As String
    Public isHidden As Boolean

    Public Shared DEFAULT_TEXT As String = "Double Click to Edit"

    #End Region

    #Region " Constructors "

    ''' <summary>
    ''' Delegates to the base constructor, then links the sensor. A Nothing sensor leaves sensorName
    ''' unset and sensType at its default.
    ''' </summary>
    Public Sub New(ByVal txt_ As String, ByVal x_ As Integer, ByVal y_ As Integer, ByVal width_ As Integer, ByVal height_ As Integer, ByVal parentPart As Part, ByVal sens_ As Sensor, ByVal isHidden_ As Boolean)
        Me.New(txt_, x_, y_, width_, height_, parentPart, isHidden_)
        If sens_ IsNot Nothing Then
            SetSensor(sens_)
        End If
    End Sub
    ''' <summary>
    ''' Same as the Sensor overload, but a linked function sensor sets sensType to FunctionSensor.
    ''' </summary>
    Public Sub New(ByVal txt_ As String, ByVal x_ As Integer, ByVal y_ As Integer, ByVal width_ As Integer, ByVal height_ As Integer, ByVal parentPart As Part, ByVal sens_ As SensorFunction, ByVal isHidden_ As Boolean)
        Me.New(txt_, x_, y_, width_, height_, parentPart, isHidden_)
        If sens_ IsNot Nothing Then
            SetSensor(sens_)
        End If
    End Sub
    ''' <summary>
    ''' A Nothing parentPart is stored as "", which GetModel reads as the main model.
    ''' </summary>
    Public Sub New(ByVal txt_ As String, ByVal x_ As Integer, ByVal y_ As Integer, ByVal width_ As Integer, ByVal height_ As Integer, ByVal parentPart As Part, ByVal isHidden_ As Boolean)
        txt = txt_
        x = x_
        y = y_
        width = width_
        height = height_
        isHidden = isHidden_

        If parentPart Is Nothing Then
            parentPartGlobalKey = ""
        Else
            parentPartGlobalKey = parentPart.GlobalKey
        End If
    End Sub

    Public Sub New()

    End Sub

    #End Region

    #Region " Sensor Functions "

    Public Sub SetSensor(ByVal sens As Sensor)
        If sens IsNot Nothing Then
            sensorName = sens.name
            sensType = sens.sensType
        Else
            ' Clearing the name also resets sensType, which ShouldDraw reads.
            sensorName = ""
            sensType = Sensor.SensorType.NoSensor
        End If
    End Sub

    ''' <summary>
    ''' Unlike the Sensor overload, a Nothing argument here clears only the name and leaves sensType
    ''' as it was.
    ''' </summary>
    Public Sub SetSensor(ByVal sens As SensorFunction)
        If sens IsNot Nothing Then
            sensorName = sens.name
            sensType = Sensor.SensorType.FunctionSensor
        Else
            sensorName = ""
        End If
    End Sub

    ''' <summary>
    ''' Returns the last entry of sensResult, the most recent value. The list must hold at least one
    ''' entry, since otherwise the index is -1; GetText checks this before calling.
    ''' </summary>
    Public Function GetSensorValue(ByVal sens As Sensor) As String
        Return sens.sensResult(sens.sensResult.Count - 1)
    End Function

    Public Function GetSensorValue(ByVal sens As SensorFunction) As String
        Return sens.sensResult(sens.sensResult.Count - 1)
    End Function

    #End Region

    Public Function GetText() As String
        'Appends this sensor's name and solved value to Sensor's text for sensors with results
        If sensorName = "" Then Return txt
        ' Sensors are matched by name, and the first match decides the result. If no sensor has
        ' that name, the loop falls through and the stored text is returned unchanged.
        If sensType = Sensor.SensorType.FunctionSensor Then
            For Each sens As SensorFunction In CMod.sensorFunctions
                If sens.name = sensorName Then
                    'Check results
                    If sens.sensResult IsNot Nothing AndAlso sens.sensResult.Count > 0 Then
                        Dim val As String = GetSensorValue(sens)
                        ' Every "#" is replaced by the latest value, e.g. "Temp: # K" with value
                        ' "300" gives "Temp: 300 K". Without a "#", the stored text is dropped and
                        ' the box shows the sensor name and value on two lines, e.g. "S1" then "=
                        ' 300".
                        If txt.Contains("#") Then
                            Return txt.Replace("#", val)
                        Else
                            Return sens.name & vbCrLf & "= " & val
                        End If
                    Else
                        'No time history at this point
                        Return txt
                    End If
                End If
            Next
        Else
            ' Every sensType other than FunctionSensor is searched here, including NoSensor when a
            ' name is still set.
            For Each sens As Sensor In CMod.sensors
                If sens.name = sensorName Then

                    'Check results
                    If sens.sensResult IsNot Nothing AndAlso sens.sensResult.Count > 0 Then
                        Dim val As String = GetSensorValue(sens)
                        If txt.Contains("#") Then
                            Return txt.Replace("#", val)
                        Else
                            Return sens.name & vbCrLf & "= " & val
                        End If
                    Else
                        'No time history at this point
                        Return txt
                    End If
                End If
            Next
        End If
        Return txt
    End Function

    Public Function GetSensorPart() As Part
        'If this textbox is a sensor textbox, returns the associated part
        If sensType <> Sensor.SensorType.FunctionSensor Then
            For Each sens As Sensor In CMod.sensors
                If sens.name = sensorName Then
                    'Get part
                    Dim prt As Part = Nothing
                    Try
                        prt = CMod.getPartWGlobalKey(sens.objectGlbPartKey)
                    Catch ex As Exception
                        PrintErr(ex, False, "There is a textbox associated to a sensor whose part does not exist < " & sens.objectGlbPartKey & " >")
                    End Try
                    Return prt
                End If
            Next
        End If
        'If sens type is functionsensor, always goes in main model
        Return Nothing
    End Function

    ''' <summary>
    ''' Resolves parentPartGlobalKey to the Model held in that part's partTypeLink. It falls back to
    ''' CMod when the key is empty, when partTypeLink is not a Model, or when the lookup throws,
    ''' which is reported through PrintErr.
    ''' </summary>
    Public Function GetModel() As Model
        'Get model that this textbox belongs to

        If parentPartGlobalKey = "" Then
            Return CMod
        Else
            Try
                Dim prt As Part = CMod.getPartWGlobalKey(parentPartGlobalKey)
                If TypeOf prt.partTypeLink Is Model Then Return CType(prt.partTypeLink, Model)
            Catch ex As Exception
                PrintErr(ex, False, "")
            End Try
        End If

        Return CMod
    End Function

    ''' <summary>
    ''' A sensor box is placed by its sensor's part: when no part is found, as for function sensors,
    ''' it shows only in CMod; otherwise it shows only in that part's parent model. If the part has
    ''' no parent model, ans stays True and the box shows in every model. A box without a sensor
    ''' shows only in the model GetModel returns.
    ''' </summary>
    Public Function IsInModel(ByVal mdl As Model) As Boolean
        'Returns whether or not this textbox belongs in the particular model for drawing
        Dim ans As Boolean = True
        If sensorName <> "" Then
            Dim prt As Part = GetSensorPart()
            If prt Is Nothing Then
                If Not mdl Is CMod Then ans = False 'If functionsensor, should only appear in main model
            Else
                Dim parentMod As Model = prt.ParentModel()
                If Not parentMod Is Nothing AndAlso TypeOf parentMod Is Model Then
                    If Not mdl Is parentMod Then ans = False
                End If
            End If
        Else
            If Not GetModel() Is mdl Then ans = False
        End If
        Return ans
    End Function

    ''' <summary>
    ''' The hidden flag wins over the options; otherwise plain boxes and sensor boxes are each
    ''' governed by their own appInfo flag.
    ''' </summary>
    Public Function ShouldDraw() As Boolean
        'Returns whether or not option for drawing has been set
        If isHidden Then Return False
        If sensType = Sensor.SensorType.NoSensor Then
            If Not appInfo.isDrawNonSensorTextboxes Then Return False
        Else
            If Not appInfo.isDrawSensorTextboxes Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Text shorter than 10 characters is measured as "1234567890", so every box is at least that
    ''' wide. Text wraps at a width of 500, and padding of 10 and 4 is added, e.g. a measured 80x14
    ''' becomes 90x18. Graphics.FromImage requires DrawWindowPicBox.Image to be set.
    ''' </summary>
    Public Shared Function GetAutoSize(ByVal txt As String) As SizeF
        Dim fmt As New StringFormat
        fmt.LineAlignment = StringAlignment.Center
        fmt.Alignment = StringAlignment.Center

        Dim gr As Graphics = Graphics.FromImage(DrawWindowPicBox.Image)

        If txt.Length < 10 Then txt = "1234567890" 'for ensuring that text box has minimum width
        Dim sizeText = gr.MeasureString(txt, GetLabelFont(), 500, fmt)
        sizeText.Width += 10
        sizeText.Height += 4
        ' The Graphics and StringFormat objects hold GDI resources, so they are disposed once
        ' measuring is done.
        gr.Dispose()
        fmt.Dispose()
        Return sizeText
    End Function

End Class

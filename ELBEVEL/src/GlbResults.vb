Option Strict Off
Imports System.Math
Imports System.Drawing.Drawing2D

''' <summary>
'''Module containing functions related to the results 
''' </summary>
''' <remarks></remarks>
Public Module GlbResults
    Public ColorSpec As System.Drawing.Graphics
    ''' <summary>
    ''' Filled by CreateColorSpectrum or CreateDelphiSpectrum. Each clears it first, so the last one
    ''' called decides the colors. getEltColor reads lstSpectrumColors, not this list.
    ''' </summary>
    Public SpectrumColors As New List(Of Color)

    ''' <summary>
    ''' List of colors in the Spectrum for results displays
    ''' </summary>
    ''' <remarks>This variable may go away in the future, currently used as a comparison
    ''' to chose gradient between two assigned colors based on the value of the element
    ''' in question</remarks>
    Public lstSpectrumColors As New List(Of Color)


    ''' <summary>
    ''' Draws the results of the Flow Bars for the current window
    ''' </summary>
    ''' <param name="mdl">model containing results of the flowbars </param>
    ''' <remarks></remarks>
    Sub DrawFBResults(ByVal mdl As GlbModel.Model)
        Dim p As GlbParts.Part
        For Each p In mdl.getCurrWindowParts
            ' Only flow bars are drawn; the other part types are listed with no action.
            Select Case p.pType
                Case GlbParts.PartTypeEnum.FlowBar
                    DrawFBResult(p)
                Case GlbParts.PartTypeEnum.EndPoint
                Case GlbParts.PartTypeEnum.Resistance
                Case GlbParts.PartTypeEnum.Capacitance
                Case GlbParts.PartTypeEnum.Complex
            End Select
        Next
        ' One refresh after all parts are drawn, not one per part.
        Util.RefreshPic()
    End Sub

    ''' <summary>
    ''' Make the pipe grads follow the colors in the spectrum
    ''' <para>This causes a view refresh</para>
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetSpectrum()
        ' Without a model that has results, the color key is left unchanged.
        If CMod Is Nothing Then Exit Sub
        If CMod.results Is Nothing Then Exit Sub

        Dim key As ctlColorKey
        Dim rMax, rMin As Single

        ' The getters return values in the user's units, so the key range and the converted values
        ' in DrawLineGrads share one unit. With ResultMode None, rMin and rMax stay 0.
        Select Case Result.ResultMode
            Case GlbResults.EnumResultMode.Pressure
                rMin = CMod.results.getMinPress()
                rMax = CMod.results.getMaxPress()
            Case GlbResults.EnumResultMode.Temperature
                rMin = CMod.results.getMinTemp()
                rMax = CMod.results.getMaxTemp()
            Case GlbResults.EnumResultMode.Velocity
                rMin = CMod.results.getMinVel()
                rMax = CMod.results.getMaxVel()
            Case GlbResults.EnumResultMode.FlowRate
                rMin = CMod.results.getMinFlow()
                rMax = CMod.results.getMaxFlow()
            Case GlbResults.EnumResultMode.MassFlowRate
                rMin = CMod.results.getMinMassFlow()
                rMax = CMod.results.getMaxMassFlow()
            Case GlbResults.EnumResultMode.EnthFlowRate
                rMin = CMod.results.getMinEnthFlow()
                rMax = CMod.results.getMaxEnthFlow()
        End Select
        key = GetColorKey()
        key.DisplayResultSpectrum(rMin, rMax, 0)
        key.rdbModel.Checked = True
    End Sub

    ''' <summary>
    ''' Draws the results of the selected flowbar after a simulation
    ''' </summary>
    ''' <param name="fb">Flowbar to draw the results for</param>
    ''' <remarks></remarks>
    Public Sub DrawFBResult(ByVal fb As GlbParts.Part)
        'Draw the results for this single flow bar
        Dim x, y As Single
        Dim cp As GlbConnections.ThermalPipePt
        Dim blnManOffSet As Boolean
        Dim blnPositiveFlow, blnNoFlow As Boolean

        ' Only parts drawn as a flow line carry a result gradient.
        If Not TypeOf fb.graphicRep Is GlbParts.Part.GraphicalFlow Then Exit Sub

        Dim res As FlowbarResult = Util.getFlowBarResult(fb)
        If res Is Nothing Then Exit Sub
        ' A result built with the parameterless constructor has no arrays. velocity is tested
        ' because the flow arrow reads velocity(0).
        If res.velocity Is Nothing Then Exit Sub

        Dim g As GlbParts.Part.GraphicalFlow = CType(fb.graphicRep, GlbParts.Part.GraphicalFlow)
        Dim m_eResultMode As EnumResultMode = Result.ResultMode
        ' The first two flow connection points are the pipe ends, so a flow bar needs at least
        ' two.
        Dim x1 As Single = fb.lstFlowCnxPts(0).XReal
        Dim y1 As Single = fb.lstFlowCnxPts(0).YReal
        Dim x2 As Single = fb.lstFlowCnxPts(1).XReal
        Dim y2 As Single = fb.lstFlowCnxPts(1).YReal

        'Set the offset for the end points
        blnManOffSet = False
        ' Only the first user-moved pipe point is used as a bend, and the pipe is drawn as two
        ' straight legs through it. x and y are valid only when blnManOffSet is set.
        For Each cp In fb.lstThermPipePts
            If cp.isUserMoved Then
                x = cp.XReal
                y = cp.YReal
                blnManOffSet = True
                Exit For
            End If
        Next
        'Draw the variable results
        Select Case m_eResultMode
            Case EnumResultMode.Temperature
                If blnManOffSet Then
                    DrawLineGrads(res.temp, GlbApplication.appInfo.resTempUnit, x1, y1, x2, y2, x, y)
                Else
                    DrawLineGrads(res.temp, GlbApplication.appInfo.resTempUnit, x1, y1, x2, y2)
                End If
            Case EnumResultMode.Pressure
                If blnManOffSet Then
                    DrawLineGrads(res.pressure, GlbApplication.appInfo.resPresUnit, x1, y1, x2, y2, x, y)
                Else
                    DrawLineGrads(res.pressure, GlbApplication.appInfo.resPresUnit, x1, y1, x2, y2)
                End If
            Case EnumResultMode.Velocity
                If blnManOffSet Then
                    DrawLineGrads(res.velocity, GlbApplication.appInfo.resVelUnit, x1, y1, x2, y2, x, y)
                Else
                    DrawLineGrads(res.velocity, GlbApplication.appInfo.resVelUnit, x1, y1, x2, y2)
                End If
            Case EnumResultMode.FlowRate
                If blnManOffSet Then
                    DrawLineGrads(res.flowRate, GlbApplication.appInfo.resFlowRateUnit, x1, y1, x2, y2, x, y)
                Else
                    DrawLineGrads(res.flowRate, GlbApplication.appInfo.resFlowRateUnit, x1, y1, x2, y2)
                End If
            Case EnumResultMode.MassFlowRate
                If blnManOffSet Then
                    DrawLineGrads(res.massFlowRate, GlbApplication.appInfo.resMassFlowRateUnit, x1, y1, x2, y2, x, y)
                Else
                    DrawLineGrads(res.massFlowRate, GlbApplication.appInfo.resMassFlowRateUnit, x1, y1, x2, y2)
                End If
            Case EnumResultMode.EnthFlowRate
                If blnManOffSet Then
                    DrawLineGrads(res.enthalpyFlowRate, GlbApplication.appInfo.resEnthalpyFlowRateUnit, x1, y1, x2, y2, x, y)
                Else
                    DrawLineGrads(res.enthalpyFlowRate, GlbApplication.appInfo.resEnthalpyFlowRateUnit, x1, y1, x2, y2)
                End If
        End Select

        'Show the direction of flow
        blnNoFlow = False
        blnPositiveFlow = False
        ' Zero velocity in the first segment means no arrow at all, even if later segments have
        ' flow.
        If res.velocity(0) = 0 Then
            blnNoFlow = True
        Else
            blnNoFlow = False
            If res.isNegativeFlow Then
                blnPositiveFlow = False
            Else
                blnPositiveFlow = True
            End If
        End If

        ' With a bend, each leg gets an arrow, both pointing the same way along the pipe.
        If Not blnNoFlow Then
            If blnManOffSet Then
                If blnPositiveFlow Then
                    GlbDraw.currDraw.DrawArrowHead(currDraw.getImage(False), x1, y1, x, y, Color.Black, False)
                    GlbDraw.currDraw.DrawArrowHead(currDraw.getImage(False), x, y, x2, y2, Color.Black, False)
                Else
                    GlbDraw.currDraw.DrawArrowHead(currDraw.getImage(False), x, y, x1, y1, Color.Black, False)
                    GlbDraw.currDraw.DrawArrowHead(currDraw.getImage(False), x2, y2, x, y, Color.Black, False)
                End If
            Else
                If blnPositiveFlow Then
                    GlbDraw.currDraw.DrawArrowHead(currDraw.getImage(False), x1, y1, x2, y2, Color.Black, False)
                Else
                    GlbDraw.currDraw.DrawArrowHead(currDraw.getImage(False), x2, y2, x1, y1, Color.Black, False)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Draws the line gradients based on different values along a pipe from one end point
    ''' to another end point
    ''' </summary>
    ''' <param name="vals">array of result values</param>
    ''' <param name="unt">unit these values are shown in</param>
    ''' <param name="x1">graphical x coordinate of first end point</param>
    ''' <param name="y1">graphical y coordinate of first end point</param>
    ''' <param name="x2">graphical x coordinate of the second end point</param>
    ''' <param name="y2">graphical y coordinate of second end point</param>
    ''' <remarks>Gradients are drawn in real values from end point to end point </remarks>
    Public Sub DrawLineGrads(ByVal vals() As Single, ByVal unt As GlbUnit.Unit, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        Dim deltaX, deltaY As Single
        Dim k, kk As Integer, i As Integer
        Dim val1, val2, val1_, val2_ As Single
        Dim colEnd, colStart As Color
        Dim xM1, yM1, xM2, yM2 As Single
        ' N values give N - 1 equal segments between the end points. Five values from x = 0 to x =
        ' 100 give deltaX = 25, so segment i runs from 25*i to 25*(i+1). With a single value the
        ' loop never runs and nothing is drawn.
        deltaX = (x2 - x1) / (vals.Length - 1)
        deltaY = (y2 - y1) / (vals.Length - 1)
        For i = 0 To vals.Length - 2
            val1_ = vals(i)
            val2_ = vals(i + 1)
            ' Values are stored in SI and converted to the display unit first. The range handed to
            ' the color key in SetSpectrum is in user units.
            val1 = Util.Get_Value_From_SI(val1_, unt)
            val2 = Util.Get_Value_From_SI(val2_, unt)

            colStart = getEltColor(val1)
            colEnd = getEltColor(val2)

            xM1 = x1 + deltaX * i
            xM2 = x1 + deltaX * (i + 1)
            yM1 = y1 + deltaY * i
            yM2 = y1 + deltaY * (i + 1)
            DrawLineGrad(xM1, yM1, xM2, yM2, colStart, colEnd)
        Next
    End Sub

    ''' <summary>
    ''' Draws the line gradients based on different values along a pipe from one end point
    ''' to another end point
    ''' </summary>
    ''' <param name="vals">array of result values</param>
    ''' <param name="unt">unit these values are shown in</param>
    ''' <param name="x1">graphical x coordinate of first end point</param>
    ''' <param name="y1">graphical y coordinate of first end point</param>
    ''' <param name="x2">graphical x coordinate of the second end point</param>
    ''' <param name="y2">graphical y coordinate of second end point</param>
    ''' <param name="xmid">graphical center x coordinate specified by the user</param>
    ''' <param name="ymid">graphical center y coordinate specified by the user</param>
    ''' <remarks>Gradients are drawn in real values from end point-center position-end point </remarks>
    Public Sub DrawLineGrads(ByVal vals() As Single, ByVal unt As GlbUnit.Unit, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal xmid As Single, ByVal ymid As Single)
        Dim deltaX_1, deltaY_1, deltaX_2, deltaY_2 As Single
        Dim k, kk As Integer, i As Integer
        Dim val1, val2, val1_, val2_ As Single
        Dim colEnd, colStart As Color
        Dim xM1, yM1, xM2, yM2 As Single
        Dim kMaxNm1 As Integer, kMaxnbrPts As Integer, kMin As Integer

        kMin = 0
        ' VB's / always divides as Double, and with Option Strict Off the Double from Max is
        ' rounded to the nearest even integer when stored. So 5 values give 1.5 -> 2, 7 give 2.5
        ' -> 2, 9 give 3.5 -> 4, and 2, 3 or 4 values give 1.
        kMaxNm1 = Max(vals.Length / 2 - 1, 1)
        ' The first leg draws vals(0) to vals(kMaxNm1) as kMaxNm1 segments from the first end
        ' point to the bend. The second leg draws the remaining kMaxnbrPts segments, vals(kMaxNm1)
        ' to the last value, from the bend to the second end point. With 7 values that is 2
        ' segments before the bend and 4 after.
        kMaxnbrPts = vals.Length - kMaxNm1 - 1

        ' With one segment before the bend, vals(0) and vals(1) color the whole first leg. At
        ' least two values are needed. With exactly two, kMaxnbrPts is 0, so both legs use that
        ' same pair.
        If kMaxNm1 <= 1 Then
            val1_ = vals(0)
            val2_ = vals(1)
            val1 = Util.Get_Value_From_SI(val1_, unt)
            val2 = Util.Get_Value_From_SI(val2_, unt)

            colStart = getEltColor(val1)
            colEnd = getEltColor(val2)

            DrawLineGrad(x1, y1, xmid, ymid, colStart, colEnd)
        Else
            deltaX_1 = (xmid - x1) / (kMaxNm1)
            deltaY_1 = (ymid - y1) / (kMaxNm1)
            For k = kMin To kMaxNm1 - 1
                val1_ = vals(k)
                val2_ = vals(k + 1)
                val1 = Util.Get_Value_From_SI(val1_, unt)
                val2 = Util.Get_Value_From_SI(val2_, unt)

                colStart = getEltColor(val1)
                colEnd = getEltColor(val2)

                DrawLineGrad(x1 + deltaX_1 * k, y1 + deltaY_1 * k, x1 + deltaX_1 * (k + 1), y1 + deltaY_1 * (k + 1), colStart, colEnd)
            Next
        End If
        'Second part of the pipe
        If kMaxnbrPts <= 1 Then
            ' A single segment after the bend uses the last two values. For 3 values that is
            ' vals(1) to vals(2).
            val1_ = vals(vals.Length - 2)
            val2_ = vals(vals.Length - 1)
            val1 = Util.Get_Value_From_SI(val1_, unt)
            val2 = Util.Get_Value_From_SI(val2_, unt)

            colStart = getEltColor(val1)
            colEnd = getEltColor(val2)

            DrawLineGrad(xmid, ymid, x2, y2, colStart, colEnd)
        Else
            ' Steps on the second leg are measured from the bend. i restarts at 0, so segment
            ' positions count from the bend and not from the value index k.
            deltaX_2 = (x2 - xmid) / (kMaxnbrPts)
            deltaY_2 = (y2 - ymid) / (kMaxnbrPts)
            i = 0
            For k = kMaxNm1 To vals.Length - 2
                val1_ = vals(k)
                val2_ = vals(k + 1)
                val1 = Util.Get_Value_From_SI(val1_, unt)
                val2 = Util.Get_Value_From_SI(val2_, unt)

                colStart = getEltColor(val1)
                colEnd = getEltColor(val2)

                DrawLineGrad(xmid + deltaX_2 * i, ymid + deltaY_2 * i, xmid + deltaX_2 * (i + 1), ymid + deltaY_2 * (i + 1), colStart, colEnd)
                i = i + 1
            Next
        End If
    End Sub


    ''' <summary>
    ''' Find the location on the color spectrum based on the value passed in
    ''' </summary>
    ''' <param name="val">value chosing on the color spectrum</param>
    ''' <returns>Color in the color spectrum corresponding to the element value it represents</returns>
    ''' <remarks></remarks>
    Public Function getEltColor(ByVal val As Single) As Color
        Dim RediscretPosition, minimum, maximum, sMinMax As Single
        Dim index As Integer
        ' Colors run from the top of the range at index 0 down to the bottom at the last index.
        ' lstSpectrumColors must hold at least one color, since every path indexes it.
        maximum = GetColorKey.MaxFringe
        minimum = GetColorKey.MinFringe

        sMinMax = maximum - minimum

        ' A zero-width range would divide by zero below, so the first color is used. A NaN range
        ' gets the same treatment.
        If sMinMax = 0 Then
            Return lstSpectrumColors(0)
        End If
        If Single.IsNaN(sMinMax) Then
            Return lstSpectrumColors(0)
        End If

        index = 0

        ' Values at or below the minimum take the last color and values at or above the maximum
        ' take the first, without any division.
        RediscretPosition = val - minimum
        'rediscretposition     = set to a percentage of the value by
        ' dividing it by the range, then subtract full.
        If RediscretPosition <= 0 Then
            index = lstSpectrumColors.Count - 1
        Else
            If val >= maximum Then
                index = 0
            Else
                ' This is the inverted fraction of the range. With min 0, max 100 and val 25 it
                ' gives 1 - 0.25 = 0.75, and with 5 colors Floor(0.75 * 4) = 3.
                RediscretPosition = 1 - (RediscretPosition / sMinMax)

                index = CInt(Math.Floor(RediscretPosition * (lstSpectrumColors.Count - 1)))

                ' Strictly inside the range the fraction lies between 0 and 1, so the index stays
                ' between 0 and Count - 2. The last color is reached only by values at or below
                ' the minimum.
                If index >= lstSpectrumColors.Count Then
                    index = lstSpectrumColors.Count - 1
                ElseIf index < 0 Then
                    index = 0
                End If
            End If
        End If
        Return lstSpectrumColors(index)
    End Function

    ''' <summary>
    ''' Draws the line gradient based on the two different color points
    ''' </summary>
    ''' <param name="x1">graphical x coordinate of first point</param>
    ''' <param name="y1">graphical y coordinate of first point</param>
    ''' <param name="x2">graphical x coordinate of second point</param>
    ''' <param name="y2">graphical y coordinate of second point</param>
    ''' <param name="val1">value of the first point</param>
    ''' <param name="val2">value of the second point</param>
    ''' <remarks>Uses the color spectrum to determine which colors in the spectrum to show in
    ''' gradient based on values passed in</remarks>
    Public Sub DrawLineGrad(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, _
                                    ByVal val1 As Single, ByVal val2 As Single)
        ' Splits the segment where its value crosses 25%, 50% and 75% of the color key range and
        ' puts LightBlue, LightGreen and Yellow at those points. A long segment thus shows those
        ' colors in its middle instead of one direct blend between its end colors.
        Dim GoesThroughBlue, GoesThroughLightGreen, GoesThroughYellow As Boolean
        Dim colLimLB, colLimLG, colLimY As Color
        Dim index1, index2 As Integer
        Dim colLimBlue_, colLimLightGreen_, colLimYellow_, col1_, col2_ As Color
        Dim Now1, Now2 As Single, Now3 As Single
        Dim minVal, maxVal As Single, ratio1, ratio2 As Single
        Dim dx, dy As Single
        Dim kConstant As Integer
        Dim pp1, pp2, t As Single
        Dim linePen As Pen = Nothing

        ' Equal values need one color and nothing to split. The crossing fractions below would
        ' divide by zero.
        If val1 = val2 Then
            linePen = New Pen(getEltColor(val1))
            linePen.Width = 4
            GlbDraw.currDraw.DrawLine(currDraw.getImage(False), linePen, CInt(x1), CInt(y1), CInt(x2), CInt(y2), False)
            linePen.Dispose()
            Exit Sub
        ElseIf (val1 > val2) Then
            t = val1
            val1 = val2
            val2 = t
            t = x1
            x1 = x2
            x2 = t
            t = y1
            y1 = y2
            y2 = t
        End If

        colLimBlue_ = Color.LightBlue
        colLimLightGreen_ = Color.LightGreen
        colLimYellow_ = Color.Yellow
        'determine indices on total spectrum
        minVal = GetColorKey.MinFringe
        maxVal = GetColorKey.MaxFringe
        ' The ratios place each value within the key range as a fraction from the minimum. With
        ' min 0 and max 200, values 20 and 120 give 0.1 and 0.6.
        ratio1 = (val1 - minVal) / (maxVal - minVal)
        ratio2 = (val2 - minVal) / (maxVal - minVal)
        dx = (x2 - x1)
        dy = (y2 - y1)

        index1 = CInt(SpectrumColors.Count * ratio1)
        index2 = CInt(SpectrumColors.Count * ratio2)
        If index1 > SpectrumColors.Count - 1 Then index1 = SpectrumColors.Count - 1
        If index2 > SpectrumColors.Count - 1 Then index2 = SpectrumColors.Count - 1

        GoesThroughBlue = False
        GoesThroughLightGreen = False
        GoesThroughYellow = False


        kConstant = 2
        Now1 = 0
        Now2 = 0
        Now3 = 0
        ' Now1, Now2 and Now3 are the fractions along this segment where the value crosses 25%,
        ' 50% and 75%. With ratios 0.1 and 0.6: Now1 = 0.15 / 0.5 = 0.3, Now2 = 0.4 / 0.5 = 0.8,
        ' and 75% is not crossed. A ratio exactly on a boundary does not count as crossing it.
        If ratio1 < 0.25 AndAlso ratio2 > 0.25 Then
            Now1 = 0.25F - ratio1
            Now1 = Now1 / (ratio2 - ratio1)
            GoesThroughBlue = True
            kConstant += 1
        End If

        If ratio1 < 0.5 AndAlso ratio2 > 0.5 Then
            Now2 = 0.5F - ratio1
            Now2 = Now2 / (ratio2 - ratio1)
            GoesThroughLightGreen = True
            kConstant += 1
        End If

        If ratio1 < 0.75 AndAlso ratio2 > 0.75 Then
            Now3 = 0.75F - ratio1
            Now3 = Now3 / (ratio2 - ratio1)
            GoesThroughYellow = True
            kConstant += 1
        End If

        ' The end colors come from the spectrum list; only the boundary points use the fixed
        ' colors above.
        colLimLB = getEltColor(val1)
        colLimLG = getEltColor(val2)

        ' Every call below passes Color arguments, so it binds to the Color overload and draws one
        ' gradient piece; this routine does not call itself. The pieces chain end to end in order
        ' of increasing value.
        If GoesThroughBlue = True Then
            DrawLineGrad(x1, y1, x1 + Now1 * dx, y1 + Now1 * dy, colLimLB, colLimBlue_)
            If GoesThroughLightGreen = True Then
                DrawLineGrad(x1 + Now1 * dx, y1 + Now1 * dy, x1 + Now2 * dx, y1 + Now2 * dy, colLimBlue_, colLimLightGreen_)
                If GoesThroughYellow = True Then
                    DrawLineGrad(x1 + Now2 * dx, y1 + Now2 * dy, x1 + Now3 * dx, y1 + Now3 * dy, colLimLightGreen_, colLimYellow_)
                    DrawLineGrad(x1 + Now3 * dx, y1 + Now3 * dy, x2, y2, colLimYellow_, colLimLG)
                Else
                    DrawLineGrad(x1 + Now2 * dx, y1 + Now2 * dy, x2, y2, colLimLightGreen_, colLimLG)
                End If
            Else
                DrawLineGrad(x1 + Now1 * dx, y1 + Now1 * dy, x2, y2, colLimBlue_, colLimLG)
            End If
        ElseIf GoesThroughLightGreen = True Then
            DrawLineGrad(x1, y1, x1 + Now2 * dx, y1 + Now2 * dy, colLimLB, colLimLightGreen_)
            If GoesThroughYellow = True Then
                DrawLineGrad(x1 + Now2 * dx, y1 + Now2 * dy, x1 + Now3 * dx, y1 + Now3 * dy, colLimLightGreen_, colLimYellow_)
                DrawLineGrad(x1 + Now3 * dx, y1 + Now3 * dy, x2, y2, colLimYellow_, colLimLG)
            Else
                DrawLineGrad(x1 + Now2 * dx, y1 + Now2 * dy, x2, y2, colLimLightGreen_, colLimLG)
            End If
        ElseIf GoesThroughYellow = True Then
            DrawLineGrad(x1, y1, x1 + Now3 * dx, y1 + Now3 * dy, colLimLB, colLimYellow_)
            DrawLineGrad(x1 + Now3 * dx, y1 + Now3 * dy, x2, y2, colLimYellow_, colLimLG)
        Else
            DrawLineGrad(x1, y1, x2, y2, colLimLB, colLimLG)
        End If
    End Sub

    ''' <summary>
    ''' Draws the gradient line between the two points based on the two different 
    ''' colors passed in
    ''' </summary>
    ''' <param name="x1_">graphical x coordinate of first point</param>
    ''' <param name="y1_">graphical y coordinate of first point</param>
    ''' <param name="x2_">graphical x coordinate of second point</param>
    ''' <param name="y2_">graphical y coordinate of second point</param>
    ''' <param name="col1">Color of the first point</param>
    ''' <param name="col2">Color of the second point</param>
    ''' <remarks> Draws two lines with a gradient shape from color col1 to color col2</remarks>
    Public Sub DrawLineGrad(ByVal x1_ As Single, ByVal y1_ As Single, ByVal x2_ As Single, ByVal y2_ As Single, _
                                    ByVal col1 As Color, ByVal col2 As Color)
        Dim linGradBr As LinearGradientBrush
        Dim gradPen As Pen
        Dim p1, p2 As Point
        Dim ix1_, iy1_, ix2_, iy2_ As Integer

        ' Coordinates are rounded before the zero-length test, so two points that round to the
        ' same pixel count as zero length.
        ix1_ = CInt(x1_)
        ix2_ = CInt(x2_)
        iy1_ = CInt(y1_)
        iy2_ = CInt(y2_)

        ' A linear gradient brush needs two distinct points, so segments that collapse to one
        ' point are skipped before scaling.
        If ix1_ = ix2_ AndAlso iy1_ = iy2_ Then Exit Sub

        GlbDraw.currDraw.ScaleAndOffset(ix1_, iy1_, ix2_, iy2_)
        ' If the brush cannot be made, only this piece is skipped and the rest of the pipe still
        ' draws.
        Try
            p1 = New Point(ix1_, iy1_)
            p2 = New Point(ix2_, iy2_)
            linGradBr = New LinearGradientBrush(p1, p2, col1, col2)
        Catch exc As Exception
            Exit Sub
        End Try
        gradPen = New Pen(linGradBr)
        ' Width 4 matches the pen used for single-color segments in the value overload.
        gradPen.Width = 4
        GlbDraw.currDraw.DrawLine(currDraw.getImage(False), gradPen, ix1_, iy1_, ix2_, iy2_, True)
        gradPen.Dispose()
        linGradBr.Dispose()

    End Sub

    ''' <summary>
    ''' The color spectrum is saved as a list of colors, re-initialize the color spectrum here
    ''' with a mix of primary and secondary colors
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CreateColorSpectrum()
        'The increments through the color spectrum must be multiples of 255 
        'FF- for the most part(many options similiar to this)
        SpectrumColors.Clear()
        ' Builds 205 colors running red, yellow, green, cyan, blue, with pure red at index 0 and
        ' pure blue last. Each channel moves in steps of 5, which divides 255 exactly, so every
        ' leg starts and ends on 0 or 255.
        Dim green, red, blue As Short
        Dim alpha As Short 'used for visual basic color property '#FF0000'

        alpha = 255
        red = 255
        green = 0
        blue = 0

        'red to yellow
        Do
            ' Each color is added before the step, so a leg adds its start color and stops before
            ' its end color. The next leg adds that end color as its own start.
            SpectrumColors.Add(Color.FromArgb(alpha, red, green, blue))
            green = CShort(green + 5)
        Loop While (green < 255)
        'yellow to green
        Do
            SpectrumColors.Add(Color.FromArgb(alpha, red, green, blue))
            red = CShort(red - 5)
        Loop While (red > 0)
        'green to cyan
        Do
            SpectrumColors.Add(Color.FromArgb(alpha, red, green, blue))
            blue = CShort(blue + 5)
        Loop While (blue < 255)
        'cyan to blue
        Do
            ' The last leg tests green >= 0 so that pure blue (0, 0, 255) is added. The -5 reached
            ' after it is never passed to FromArgb, which rejects channel values outside 0 to 255.
            SpectrumColors.Add(Color.FromArgb(alpha, red, green, blue))
            green = CShort(green - 5)
        Loop While (green >= 0)
    End Sub

    ''' <summary>
    ''' Fill out the SpectrumColors with rgb bbincrements of 5 to create a descent spectrum
    ''' </summary>
    ''' <remarks>Can also create your own custom color spectrum here by adding colors to 
    ''' the SpectrumColors list area near the end of this function</remarks>
    Public Sub CreateDelphiSpectrum()
        Dim rgb1 As Integer
        Dim rgb2 As Integer
        Dim rgb3 As Integer
        Dim rgb4 As Integer
        Dim rgb5 As Integer
        Dim rgb6 As Integer
        Dim rgb1a As Short

        ' Each stop is added as an exact color, followed by the blends toward the next stop.
        ' AddColors adds neither end, so no stop appears twice. The rgb1 to rgb3 assignments after
        ' each stop carry it forward as the start of the next blend.
        SpectrumColors.Clear()
        rgb1a = 255
        rgb1 = 216
        rgb2 = 103
        rgb3 = 255
        rgb4 = 187
        rgb5 = 89
        rgb6 = 252

        SpectrumColors.Add(Color.FromArgb(rgb1a, rgb1, rgb2, rgb3)) '#FFD867FF in visual basic
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, rgb4, rgb5, rgb6))
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6
        rgb4 = 168
        rgb5 = 82
        rgb6 = 253
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 168, 82, 253)) '#FFA852FD in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6
        rgb4 = 143
        rgb5 = 71
        rgb6 = 255
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 143, 71, 255)) '#FF8F47FF in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6
        rgb4 = 125
        rgb5 = 57
        rgb6 = 254
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 125, 57, 254)) '#FF7D39FE in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6
        rgb4 = 102
        rgb5 = 49
        rgb6 = 253
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 102, 49, 253)) '#FF6631FD in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 86
        rgb5 = 40
        rgb6 = 253
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 86, 40, 253)) '#FF5628FD in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 54
        rgb5 = 26
        rgb6 = 251
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 54, 26, 251)) '#FF361AFB in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 41
        rgb5 = 19
        rgb6 = 252
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 41, 19, 252)) '#FF2913FC in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 17
        rgb5 = 9
        rgb6 = 255
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 17, 9, 255)) '#FF1109FF in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 0
        rgb5 = 1
        rgb6 = 252
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 0, 1, 252)) '#FF0001FC in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 0
        rgb5 = 19
        rgb6 = 254
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 0, 19, 254)) '#FF0013FE in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 3
        rgb5 = 39
        rgb6 = 255
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 3, 39, 255)) '#FF0327FF in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 3
        rgb5 = 59
        rgb6 = 255
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 3, 59, 255)) '#FF033BFF in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 0
        rgb5 = 82
        rgb6 = 254
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 0, 82, 254)) '#FF0052FE in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 1
        rgb5 = 102
        rgb6 = 255
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 1, 102, 255)) '#FF0166FF in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 0
        rgb5 = 105
        rgb6 = 255
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 0, 105, 255)) '#FF0069FF in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 1
        rgb5 = 114
        rgb6 = 255
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 1, 114, 255)) '#FF0172FF in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 0
        rgb5 = 123
        rgb6 = 255
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 0, 123, 255)) '#FF007BFF in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 1
        rgb5 = 130
        rgb6 = 255
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 1, 130, 255)) '#FF0182FF in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 0
        rgb5 = 140
        rgb6 = 255
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 0, 140, 255)) '#FF008CFF in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 1
        rgb5 = 148
        rgb6 = 254
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 1, 148, 254)) '#FF0194FE in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 1
        rgb5 = 152
        rgb6 = 255
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 1, 152, 255)) '#FF0198FF in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 0
        rgb5 = 167
        rgb6 = 237
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 0, 167, 237)) '#FF00A7ED in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 2
        rgb5 = 189
        rgb6 = 180
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 2, 189, 180)) '#FF02BDB4 in visual basic  
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 2
        rgb5 = 211
        rgb6 = 130
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 2, 211, 130)) '#FF02D382 in visual basic  
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 1
        rgb5 = 231
        rgb6 = 73
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 1, 231, 73)) '#FF01E749 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 0
        rgb5 = 251
        rgb6 = 18
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 0, 251, 18)) '#FF00FB12 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6


        rgb4 = 40
        rgb5 = 255
        rgb6 = 0
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 40, 255, 0)) '#FF28FF00 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 157
        rgb5 = 255
        rgb6 = 0
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 157, 255, 0)) '#FF9DFF00 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 255
        rgb5 = 249
        rgb6 = 0
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 255, 249, 0)) '#FFFFF900 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 252
        rgb5 = 242
        rgb6 = 0
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 252, 242, 0)) '#FFFCF200 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 255
        rgb5 = 227
        rgb6 = 1
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 255, 227, 1)) '#FFFFE301 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 255
        rgb5 = 211
        rgb6 = 1
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 255, 211, 1)) '#FFFFD301 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6


        rgb4 = 252
        rgb5 = 192
        rgb6 = 0
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 252, 192, 0)) '#FFFCC000 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 255
        rgb5 = 172
        rgb6 = 3
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 255, 172, 3)) '#FFFFAC03 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 255
        rgb5 = 158
        rgb6 = 2
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 255, 158, 2)) '#FFFF9E02 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 255
        rgb5 = 142
        rgb6 = 1
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 255, 142, 1)) '#FFFF8E01 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6


        rgb4 = 254
        rgb5 = 122
        rgb6 = 0
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 254, 122, 0)) '#FFFE7A00 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 255
        rgb5 = 101
        rgb6 = 0
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 255, 101, 0)) '#FFFF6500 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6


        rgb4 = 252
        rgb5 = 87
        rgb6 = 0
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 252, 87, 0)) '#FFFC5700 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6


        rgb4 = 253
        rgb5 = 70
        rgb6 = 0
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 253, 70, 0)) '#FFFD4600 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 255
        rgb5 = 57
        rgb6 = 0
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 255, 57, 0)) '#FFFF3900 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 255
        rgb5 = 29
        rgb6 = 0
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 255, 29, 0)) '#FFFF1D00 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 253
        rgb5 = 17
        rgb6 = 0
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 253, 17, 0)) '#FFFD1100 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 253
        rgb5 = 0
        rgb6 = 0
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 253, 0, 0)) '#FFFD0000 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 254
        rgb5 = 0
        rgb6 = 2
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 254, 0, 2)) '#FFFE0002 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6


        rgb4 = 249
        rgb5 = 0
        rgb6 = 0
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 249, 0, 0)) '#FFF90000 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 234
        rgb5 = 0
        rgb6 = 0
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 234, 0, 0)) '#FFEA0000 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 222
        rgb5 = 0
        rgb6 = 0
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 222, 0, 0)) '#FFDE0000 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 210
        rgb5 = 0
        rgb6 = 0
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 210, 0, 0)) '#FFD20000 in visual basic
        rgb1 = rgb4
        rgb2 = rgb5
        rgb3 = rgb6

        rgb4 = 198
        rgb5 = 0
        rgb6 = 0
        AddColors(SpectrumColors, rgb1, rgb2, rgb3, rgb4, rgb5, rgb6, 0.2, False, False)
        SpectrumColors.Add(Color.FromArgb(rgb1a, 198, 0, 0)) '#FFC60000 in visual basic

        ' The list is built from the purple stop toward the reds and then reversed. Index 0 ends
        ' as the last stop added, (198, 0, 0), and the last index is the first stop, (216, 103,
        ' 255).
        SpectrumColors.Reverse()
    End Sub ' end delphistylespectrrum

    ''' <summary>
    ''' Add the colors going from color one to color two and add to the color spectrum list passed in
    ''' </summary>
    ''' <param name="lstColors">List(Of Color) of all colors in the color spectrum </param>
    ''' <param name="R1">starting red value</param>
    ''' <param name="G1">starting green value</param>
    ''' <param name="B1">starting blue value</param>
    ''' <param name="R2">ending red value</param>
    ''' <param name="G2">ending green value</param>
    ''' <param name="B2">ending blue value</param>
    ''' <param name="ratio">constant increment to step through the colors being added</param>
    ''' <param name="blnAddFirst">boolean flag true if user wants the first color in the gradient added to the list</param>
    ''' <param name="blnAddLast">boolean flat true if the last color in the gradiend should be included in the list</param>
    ''' <remarks></remarks>
    Public Sub AddColors(ByRef lstColors As List(Of Color), ByVal R1 As Integer, ByVal G1 As Integer, ByVal B1 As Integer, ByVal R2 As Integer, ByVal G2 As Integer, ByVal B2 As Integer, ByVal ratio As Single, Optional ByVal blnAddFirst As Boolean = True, Optional ByVal blnAddLast As Boolean = True)
        Dim inc As Single
        Dim alpha As Integer

        alpha = 255
        If blnAddFirst Then lstColors.Add(Color.FromArgb(alpha, R1, G1, B1))
        inc = ratio
        ' Steps run ratio, 2*ratio and so on while below 1, so 0.2 adds blends at 0.2, 0.4, 0.6
        ' and 0.8. The sum is a Single, so rounding decides whether a step landing near 1 is
        ' included. The end color is added only through blnAddLast. ratio must be positive for the
        ' loop to end.
        Do While inc < 1
            lstColors.Add(interpColor(R1, G1, B1, R2, G2, B2, inc))
            inc = inc + ratio
        Loop

        If blnAddLast Then lstColors.Add(Color.FromArgb(alpha, R2, G2, B2))
    End Sub

    ''' <summary>
    ''' Creates a list of colors by interpolating between the two colors on the spectrum
    ''' </summary>
    ''' <param name="R1">starting red value used in interpolation</param>
    ''' <param name="G1">starting green value used in interpolation</param>
    ''' <param name="B1">starting blue value used in interpolation</param>
    ''' <param name="R2">ending red value used in interpolation</param>
    ''' <param name="G2">ending green value used in interpolation</param>
    ''' <param name="B2">ending blue value used in interpolation</param>
    ''' <param name="ratio">constant increment to find colors between the starting and 
    ''' ending color on the spectrum</param>
    ''' <returns>Color determined from interpolation between 2 colors on the spectrum</returns>
    ''' <remarks>This function finds the colors in between two colors</remarks>
    Public Function interpColor(ByVal R1 As Integer, ByVal G1 As Integer, ByVal B1 As Integer, ByVal R2 As Integer, ByVal G2 As Integer, ByVal B2 As Integer, ByVal ratio As Single) As Color
        Dim R As Integer = R1, G As Integer = G1, B As Integer = B1

        ' Math.Round rounds halves to even. 216 to 187 at 0.2 gives 210.2 -> 210, and a channel
        ' landing on 10.5 gives 10.
        R = Round(R1 + (R2 - R1) * ratio)
        G = Round(G1 + (G2 - G1) * ratio)
        B = Round(B1 + (B2 - B1) * ratio)

        ' Clamping keeps FromArgb from throwing when ratio lies outside 0 to 1 and a channel
        ' overshoots.
        If R > 255 Then R = 255 Else If R < 0 Then R = 0
        If G > 255 Then G = 255 Else If G < 0 Then G = 0
        If B > 255 Then B = 255 Else If B < 0 Then B = 0

        Return Color.FromArgb(255, R, G, B)
    End Function

    ''' <summary>
    ''' Class to store all the results for a simulation
    ''' </summary>
    ''' <remarks>Class includes lists of results for flowbars, endpoints and capacitances
    ''' as well as their lists of results used for the thermo static part </remarks>
    <Serializable()> _
    Public Class Result
        ''' <summary>
        ''' Shared, so one mode applies to every Result and every window, and it is not written with
        ''' a serialized Result.
        ''' </summary>
        Public Shared ResultMode As EnumResultMode = EnumResultMode.None

        ''' <summary>
        ''' Regular sections come first, at indexes 0 to numSections - 1, then one entry per TC
        ''' component in file order. Code that finds a TC component uses numSections + its number -
        ''' 1.
        ''' </summary>
        Public flowbarResults As New List(Of FlowbarResult)
        Public endpointResults As New List(Of EndpointResult)
        Public capacitanceResults As New List(Of CapacitanceResult)

        Public TCflowbarResults As New List(Of FlowbarResult)
        Public TCendpointResults As New List(Of EndpointResult)

        Public resultFileName As String
        ''' <summary>
        ''' Used to store intermediate results during an active simulation at set intervals
        ''' specified in the appInfo
        ''' </summary>
        ''' <remarks>Use for when a simulation has to be stopped and represent data that would be seen
        ''' during a simulation</remarks>
        <NonSerialized()> _
        <Xml.Serialization.XmlIgnore()> _
        Public resInter As ResultsIntermediate


        'Indexes model parts to inputfile parts
        <Xml.Serialization.XmlIgnore()> _
        Public fbMdlInpAssocs As New Dictionary(Of String, Integer)
        ''' <summary>
        ''' XmlSerializer cannot write a Dictionary, so the maps from part key to result index stay
        ''' out of XML. ReadResults fills them as it sets keys.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> _
        Public epMdlInpAssocs As New Dictionary(Of String, Integer)
        <Xml.Serialization.XmlIgnore()> _
        Public capMdlInpAssocs As New Dictionary(Of String, Integer)
        <Xml.Serialization.XmlIgnore()> _
        Public TCfbMdlInpAssocs As New Dictionary(Of String, Integer)
        <Xml.Serialization.XmlIgnore()> _
        Public TCepMdlInpAssocs As New Dictionary(Of String, Integer)

        'Maximum and minimum are stored as si internally
        Public minTemp As Single = Single.MaxValue, maxTemp As Single = Single.MinValue
        ''' <summary>
        ''' Ranges are kept in SI. Each minimum starts at Single.MaxValue and each maximum at
        ''' Single.MinValue, so the first value read replaces both. A quantity with no values read
        ''' keeps these starting values.
        ''' </summary>
        Public minPress As Single = Single.MaxValue, maxPress As Single = Single.MinValue
        Public minVel As Single = Single.MaxValue, maxVel As Single = Single.MinValue
        Public minFlow As Single = Single.MaxValue, maxFlow As Single = Single.MinValue
        Public minMassFlow As Single = Single.MaxValue, maxMassFlow As Single = Single.MinValue
        Public minEnthFlow As Single = Single.MaxValue, maxEnthFlow As Single = Single.MinValue

        ''' <summary>
        ''' returns the min temperature in the appropriate units
        ''' </summary>
        ''' <returns>min temp in units set in the appInformation dialog</returns>
        ''' <remarks></remarks>
        Public Function getMinTemp() As Single
            ' Every getMin and getMax converts the stored SI extreme to the unit chosen at the
            ' time of the call. A unit change therefore takes effect without rereading.
            Dim minTempInUserUnit As Single
            minTempInUserUnit = minTemp
            minTempInUserUnit = Util.Get_Value_From_SI(minTempInUserUnit, appInfo.resTempUnit)
            Return minTempInUserUnit
        End Function

        ''' <summary>
        ''' returns the max temperature in the appropriate units
        ''' </summary>
        ''' <returns>max temp in units set in the appInformation dialog</returns>
        ''' <remarks></remarks>
        Public Function getMaxTemp() As Single
            Dim maxTempInUserUnit As Single
            maxTempInUserUnit = maxTemp
            maxTempInUserUnit = Util.Get_Value_From_SI(maxTempInUserUnit, appInfo.resTempUnit)
            Return maxTempInUserUnit
        End Function

        ''' <summary>
        ''' returns the min pressure in the appropriate units
        ''' </summary>
        ''' <returns>min pressure in units set in the appInformation dialog</returns>
        ''' <remarks></remarks>
        Public Function getMinPress() As Single
            Dim minPressInUserUnit As Single
            minPressInUserUnit = minPress
            minPressInUserUnit = Util.Get_Value_From_SI(minPressInUserUnit, appInfo.resPresUnit)
            Return minPressInUserUnit
        End Function

        ''' <summary>
        ''' returns the max pressure in the appropriate units
        ''' </summary>
        ''' <returns>max pressure in units set in the appInformation dialog</returns>
        ''' <remarks></remarks>
        Public Function getMaxPress() As Single
            Dim maxPressInUserUnit As Single
            maxPressInUserUnit = maxPress
            maxPressInUserUnit = Util.Get_Value_From_SI(maxPressInUserUnit, appInfo.resPresUnit)
            Return maxPressInUserUnit
        End Function

        ''' <summary>
        ''' returns the min velocity in the appropriate units
        ''' </summary>
        ''' <returns>min velocity in units set in the appInformation dialog</returns>
        ''' <remarks></remarks>
        Public Function getMinVel() As Single
            Dim minVelInUserUnit As Single
            minVelInUserUnit = minVel
            minVelInUserUnit = Util.Get_Value_From_SI(minVelInUserUnit, appInfo.resVelUnit)
            Return minVelInUserUnit
        End Function

        ''' <summary>
        ''' returns the max velocity in the appropriate units
        ''' </summary>
        ''' <returns>max velocity in units set in the appInformation dialog</returns>
        ''' <remarks></remarks>
        Public Function getMaxVel() As Single
            Dim maxVelInUserUnit As Single
            maxVelInUserUnit = maxVel
            maxVelInUserUnit = Util.Get_Value_From_SI(maxVelInUserUnit, appInfo.resVelUnit)

            Return maxVelInUserUnit
        End Function

        ''' <summary>
        ''' returns the min flow in the appropriate units
        ''' </summary>
        ''' <returns>min flow in units set in the appInformation dialog</returns>
        ''' <remarks></remarks>
        Public Function getMinFlow() As Single
            Dim minFlowInUserUnit As Single
            minFlowInUserUnit = minFlow
            minFlowInUserUnit = Util.Get_Value_From_SI(minFlowInUserUnit, appInfo.resFlowRateUnit)
            Return minFlowInUserUnit
        End Function

        ''' <summary>
        ''' returns the max flow in the appropriate units
        ''' </summary>
        ''' <returns>max flow in units set in the appInformation dialog</returns>
        ''' <remarks></remarks>
        Public Function getMaxFlow() As Single
            Dim maxFlowInUserUnit As Single

            maxFlowInUserUnit = maxFlow
            maxFlowInUserUnit = Util.Get_Value_From_SI(maxFlowInUserUnit, appInfo.resFlowRateUnit)

            Return maxFlowInUserUnit
        End Function

        ''' <summary>
        ''' returns the min mass flow in the appropriate units
        ''' </summary>
        ''' <returns>min mass flow in units set in the appInformation dialog</returns>
        ''' <remarks></remarks>
        Public Function getMinMassFlow() As Single
            Dim minMassFlowInUserUnit As Single
            minMassFlowInUserUnit = minMassFlow
            minMassFlowInUserUnit = Util.Get_Value_From_SI(minMassFlowInUserUnit, appInfo.resMassFlowRateUnit)
            Return minMassFlowInUserUnit
        End Function

        ''' <summary>
        ''' returns the max mass flow in the appropriate units
        ''' </summary>
        ''' <returns>max mass flow in units set in the appInformation dialog</returns>
        ''' <remarks></remarks>
        Public Function getMaxMassFlow() As Single
            Dim maxMassFlowInUserUnit As Single

            maxMassFlowInUserUnit = maxMassFlow
            maxMassFlowInUserUnit = Util.Get_Value_From_SI(maxMassFlowInUserUnit, appInfo.resMassFlowRateUnit)

            Return maxMassFlowInUserUnit
        End Function

        ''' <summary>
        ''' returns the min enthalpy flow in the appropriate units
        ''' </summary>
        ''' <returns>min enthalpy flow in units set in the appInformation dialog</returns>
        ''' <remarks></remarks>
        Public Function getMinEnthFlow() As Single
            Dim minEnthFlowInUserUnit As Single
            minEnthFlowInUserUnit = minEnthFlow
            minEnthFlowInUserUnit = Util.Get_Value_From_SI(minEnthFlowInUserUnit, appInfo.resEnthalpyFlowRateUnit)
            Return minEnthFlowInUserUnit
        End Function

        ''' <summary>
        ''' returns the max enthalpy flow in the appropriate units
        ''' </summary>
        ''' <returns>max enthalpy flow in units set in the appInformation dialog</returns>
        ''' <remarks></remarks>
        Public Function getMaxEnthFlow() As Single
            Dim maxEnthFlowInUserUnit As Single

            maxEnthFlowInUserUnit = maxEnthFlow
            maxEnthFlowInUserUnit = Util.Get_Value_From_SI(maxEnthFlowInUserUnit, appInfo.resEnthalpyFlowRateUnit)

            Return maxEnthFlowInUserUnit
        End Function

        ''' <summary>
        ''' Check to see if a string is a number and if its a crazy big number
        ''' </summary>
        ''' <param name="str">string to convert to a single</param>
        ''' <returns>single value converted from a string</returns>
        ''' <remarks>if its a crazy number then just use the max float value</remarks>
        Public Function GetSingleValueMaxIfCrazy(ByVal str As String) As Single
            ' Non-numeric text yields Single.MaxValue instead of an error, so one unreadable
            ' column does not stop the table. Where the caller feeds such a value into the minimum
            ' and maximum scans, it counts there too.
            If Not IsNumeric(str) Then Return Single.MaxValue

            Dim res As Single

            ' Text that IsNumeric accepts but the converter rejects also falls back to
            ' Single.MaxValue.
            Try
                res = Util.ConvertStringToSingle(str)
            Catch ex As Exception
                res = Single.MaxValue
            End Try

            Return res
        End Function

        ''' <summary>
        ''' Read the results from the simulation
        ''' </summary>
        ''' <param name="fileName">file to open and read results from</param>
        ''' <remarks></remarks>
        Sub ReadResults(ByVal fileName As String)
            ' Parses the solver result file by fixed line offsets. Each block follows a header of
            ' known size, and currLine is advanced past that header before the block's rows are
            ' read. A header line added or removed in the file shifts every later block. Result
            ' lists and key maps are added to, not replaced; only the ranges are reset here.
            Dim k As Integer, m As Integer, i As Integer
            Dim nextNbr As Single
            Dim lstNoSections, lstNoEndpoints, lstNoCapThermalNodes As String()
            Dim lstNbrThermoEndpts, lstNbrThermoCapnodes As String()
            Dim currentresultline As String() 'array of strings for each line read from result file
            Dim numSections, numEndpoints, numCapNodes As Integer
            Dim hasThermo As Boolean
            Dim numThermoEndpts, numThermoCapNodes As Integer
            Dim currLine As Integer 'keep track of what line in the file we are on being read

            'reset the minimum and maximum values
            minTemp = Single.MaxValue
            maxTemp = Single.MinValue
            minPress = Single.MaxValue
            maxPress = Single.MinValue
            minVel = Single.MaxValue
            maxVel = Single.MinValue
            minFlow = Single.MaxValue
            maxFlow = Single.MinValue
            minMassFlow = Single.MaxValue
            maxMassFlow = Single.MinValue
            minEnthFlow = Single.MaxValue
            maxEnthFlow = Single.MinValue
            resultFileName = fileName

            'read in the results file
            Dim linesOfFile() As String = IO.File.ReadAllLines(fileName)

            hasThermo = CMod.IsModelThermo
            'Split the line holding the number of sections
            lstNoSections = linesOfFile(0).Split(New Char() {" "c})

            'Split the line holding the number of end points
            lstNoEndpoints = linesOfFile(1).Split(New Char() {" "c})

            If hasThermo Then
                'split to find out the number of capacitance nodes
                lstNoCapThermalNodes = linesOfFile(2).Split(New Char() {" "c})
                'split to find out numeric thermo endpoints variables
                lstNbrThermoEndpts = linesOfFile(3).Split(New Char() {" "c})
                'split to find out numeric thermo capacitance node variables
                lstNbrThermoCapnodes = linesOfFile(4).Split(New Char() {" "c})
            End If

            ' Each count is the last space-separated token of its line.
            numSections = CInt(lstNoSections(lstNoSections.Length - 1))
            numEndpoints = CInt(lstNoEndpoints(lstNoEndpoints.Length - 1))
            ' numCapNodes and the thermo counts are read only for thermo models. Otherwise they
            ' stay 0 and their blocks below are skipped.
            If hasThermo Then
                numCapNodes = CInt(lstNoCapThermalNodes(lstNoCapThermalNodes.Length - 1))
                numThermoEndpts = CInt(lstNbrThermoEndpts(lstNbrThermoEndpts.Length - 1))
                numThermoCapNodes = CInt(lstNbrThermoCapnodes(lstNbrThermoCapnodes.Length - 1))
            End If

            currLine = 0 'keep track of how many lines in the file we have read

            'Pipe Results
            If Not hasThermo Then
                'Read first info line: Number of sections
                currLine = currLine + 2

                'Pipe Results
                currLine = currLine + 6
            End If

            If numSections > 0 Then
                'Read in numsects number of lines

                currLine = currLine + 11
                For k = 0 To numSections - 1 ' for each flow bar section

                    'the pressure results line
                    currentresultline = linesOfFile(currLine).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

                    'check for particular results line
                    m = currentresultline.Length - 1
                    ' Token 0 of a pressure row is the node count, so a row of 6 tokens gives a
                    ' 5-node result. That count sizes every later array for this section. The
                    ' temperature, velocity, mass flow and enthalpy rows are matched to sections
                    ' by position k.
                    Dim flowbarResultTemp As New FlowbarResult(m) 'makes a new empty instance of flowbarLastResult
                    flowbarResults.Add(flowbarResultTemp)
                    'read values for each node
                    For i = 0 To m - 1 'cycle through each node in the current pressure line, 0 is the node count
                        nextNbr = Util.ConvertStringToSingle(currentresultline(i + 1))
                        flowbarResultTemp.pressure(i) = nextNbr

                        minPress = Math.Min(minPress, nextNbr)
                        maxPress = Math.Max(maxPress, nextNbr)
                    Next

                    'increase to the next line
                    currLine = currLine + 1

                Next
                'CurrLine = 1st temp  results line
                currLine = currLine + 3
                ' Each later block starts 3 header lines after the last row of the block before
                ' it.
                For k = 0 To numSections - 1
                    'Read temperature and move to the next line
                    currentresultline = linesOfFile(currLine).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

                    Dim fbLR As FlowbarResult = flowbarResults(k)
                    For i = 0 To fbLR.numberNodes - 1
                        'get the current temperature result from THE ARRAY
                        nextNbr = Util.ConvertStringToSingle(currentresultline(i + 1))
                        'Set the current temperature result for this node of this flow-bar
                        fbLR.temp(i) = nextNbr

                        minTemp = Math.Min(minTemp, nextNbr)
                        maxTemp = Math.Max(maxTemp, nextNbr)
                    Next

                    'increase to the next line
                    currLine = currLine + 1
                Next

                currLine = currLine + 3
                'CurrLine = 1st velocity line
                For k = 0 To numSections - 1
                    'read in velocities for k flowbar sect 
                    currentresultline = linesOfFile(currLine).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

                    Dim fbLR As FlowbarResult = flowbarResults(k)
                    ' Velocity and the flow quantities are per segment between nodes, one fewer
                    ' than the node count.
                    For i = 0 To fbLR.numberNodes - 2
                        nextNbr = Util.ConvertStringToSingle(currentresultline(i + 1)) 'the exact next velocity in line=next value in results

                        ' One negative value marks the whole section as reversed. Magnitudes are
                        ' stored, so the arrow direction in DrawFBResult comes only from this
                        ' flag.
                        If nextNbr < 0 Then
                            fbLR.isNegativeFlow = True
                        End If


                        nextNbr = Math.Abs(nextNbr)    ' for now we show the flow direction
                        fbLR.velocity(i) = nextNbr  'set the next velocity on this section k, node j

                        minVel = Math.Min(minVel, nextNbr)
                        maxVel = Math.Max(maxVel, nextNbr)
                    Next
                    currLine = currLine + 1
                Next

                currLine = currLine + 3
                'Calculated mass flow rate

                For k = 0 To numSections - 1
                    'read in mass flows for k flowbar sect 
                    currentresultline = linesOfFile(currLine).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim fbLR As FlowbarResult = flowbarResults(k)
                    For i = 0 To fbLR.numberNodes - 2
                        ' Mass and enthalpy flow rates are also stored as magnitudes, without
                        ' touching the direction flag.
                        nextNbr = Math.Abs(Util.ConvertStringToSingle(currentresultline(i + 1))) 'the exact next  mass flow in line=next value in results 
                        fbLR.massFlowRate(i) = nextNbr  'set the next flow rate on this section k, node j

                        minMassFlow = Math.Min(minMassFlow, nextNbr)
                        maxMassFlow = Math.Max(maxMassFlow, nextNbr)
                    Next
                    currLine = currLine + 1
                Next


                currLine = currLine + 3
                For k = 0 To numSections - 1
                    'read in enthalpy flow rates for k flowbar sect CurrLine = 1st enthalpyflow rate line

                    currentresultline = linesOfFile(currLine).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

                    Dim fbLR As FlowbarResult = flowbarResults(k)
                    For i = 0 To fbLR.numberNodes - 2
                        nextNbr = Math.Abs(Util.ConvertStringToSingle(currentresultline(i + 1)))  'the exact next enthalpy flow rate in line=next value in results 
                        fbLR.enthalpyFlowRate(i) = nextNbr  'set the next enthalpy flow rate on this section k, node j

                        minEnthFlow = Math.Min(minEnthFlow, nextNbr)
                        maxEnthFlow = Math.Max(maxEnthFlow, nextNbr)
                    Next
                    currLine = currLine + 1
                Next
            Else
                ' With no sections, the block headers still take 6 lines.
                currLine = currLine + 6
            End If

            'Read Endpoint Results
            If numEndpoints > 0 Then
                ' End point rows: token 0 is the orientation, 1 the pressure, 2 the temperature.
                currLine = currLine + 6

                For i = 0 To numEndpoints - 1
                    currentresultline = linesOfFile(currLine).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                    'just does pressure and temperature
                    ' index 1 to get to pressure(cuz index 0= orientation).  index 2 to get to temperature.
                    Dim EpLR As New EndpointResult
                    endpointResults.Add(EpLR)
                    EpLR.pressure = Util.ConvertStringToSingle(currentresultline(1))

                    minPress = Math.Min(minPress, EpLR.pressure)
                    maxPress = Math.Max(maxPress, EpLR.pressure)

                    EpLR.temperature = Util.ConvertStringToSingle(currentresultline(2))

                    minTemp = Math.Min(minTemp, EpLR.temperature)
                    maxTemp = Math.Max(maxTemp, EpLR.temperature)

                    currLine = currLine + 1

                Next
            End If

            'Read Capacitance Results
            If numCapNodes > 0 Then

                currLine = currLine + 5
                Dim k2 As Integer = Array.IndexOf(linesOfFile, "No of Capacitance Nodes")

                If k2 <> -1 Then
                    numCapNodes = CInt(linesOfFile(k2 + 2))
                End If
                'For capacitance results parts we just read in the temperature result
                For i = 0 To numCapNodes - 1
                    currentresultline = linesOfFile(currLine).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

                    ' Capacitance rows give only a temperature, at token 1.
                    Dim capLR As New CapacitanceResult
                    capacitanceResults.Add(capLR)
                    capLR.temperature = Util.ConvertStringToSingle(currentresultline(1))

                    minTemp = Math.Min(minTemp, capLR.temperature)
                    maxTemp = Math.Max(maxTemp, capLR.temperature)

                    'index 1 because index 0 is the orientation string
                    currLine = currLine + 1
                Next
            End If

            'Read the thermal part of the results
            If hasThermo Then

                'Read Endpoint Results
                If numThermoEndpts > 0 Then
                    ' Thermo end point rows: 1 pressure, 2 temperature, 5 enthalpy, 8 mass flow
                    ' rate, 10 velocity, 11 area. Each goes through GetSingleValueMaxIfCrazy, so
                    ' unreadable entries become Single.MaxValue.
                    currLine = currLine + 7
                    For i = 0 To numThermoEndpts - 1
                        'Check for line with that first result 
                        currentresultline = linesOfFile(currLine).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                        Dim EpLR As New EndpointResult
                        TCendpointResults.Add(EpLR)
                        EpLR.pressure = GetSingleValueMaxIfCrazy(currentresultline(1))

                        minPress = Math.Min(minPress, EpLR.pressure)
                        maxPress = Math.Max(maxPress, EpLR.pressure)

                        EpLR.temperature = GetSingleValueMaxIfCrazy(currentresultline(2))

                        minTemp = Math.Min(minTemp, EpLR.temperature)
                        maxTemp = Math.Max(maxTemp, EpLR.temperature)

                        EpLR.enthalpy = GetSingleValueMaxIfCrazy(currentresultline(5))
                        EpLR.massFlowRate = GetSingleValueMaxIfCrazy(currentresultline(8))

                        minMassFlow = Math.Min(minMassFlow, EpLR.massFlowRate)
                        maxMassFlow = Math.Max(maxMassFlow, EpLR.massFlowRate)

                        EpLR.velocity = GetSingleValueMaxIfCrazy(currentresultline(10))

                        minVel = Math.Min(minVel, EpLR.velocity)
                        maxVel = Math.Max(maxVel, EpLR.velocity)

                        EpLR.area = GetSingleValueMaxIfCrazy(currentresultline(11))

                        ' Volume flow is area times velocity: 0.01 m² at 2 m/s gives 0.02 m³/s.
                        EpLR.flowRate = EpLR.area * EpLR.velocity

                        minFlow = Math.Min(minFlow, EpLR.flowRate)
                        maxFlow = Math.Max(maxFlow, EpLR.flowRate)

                        ' Enthalpy flow is mass flow times enthalpy: 0.5 kg/s at 2.0e5 J/kg gives
                        ' 1.0e5 W.
                        EpLR.enthalpyFlowRate = EpLR.massFlowRate * EpLR.enthalpy

                        minEnthFlow = Math.Min(minEnthFlow, EpLR.enthalpyFlowRate)
                        maxEnthFlow = Math.Max(maxEnthFlow, EpLR.enthalpyFlowRate)

                        currLine = currLine + 1
                    Next

                End If


                ' Any failure in the component or table parsing stops the rest of the thermo
                ' reading and reports the line reached. Results already added are kept, and the
                ' key and flow rate passes below still run.
                Try


                    If numThermoCapNodes > 0 Then
                        Dim turbines, ma, wa, mt, co, ev, hr, bo, vl, mc, hx As Integer

                        'initiialize counters
                        turbines = 0
                        ma = 0
                        wa = 0
                        mt = 0
                        co = 0
                        ev = 0
                        hr = 0
                        bo = 0
                        vl = 0
                        mc = 0
                        hx = 0

                        ' Component rows start 4 lines after the marker and are tab-separated, one
                        ' per thermo capacitance node. k walks these rows independently of
                        ' currLine.
                        k = Array.IndexOf(linesOfFile, "TC Components:")
                        k = k + 4


                        For i = 0 To numThermoCapNodes - 1
                            'split the current line
                            currentresultline = linesOfFile(k).Split(New Char() {vbTab}, StringSplitOptions.RemoveEmptyEntries)
                            ' The part key is the last field of the row.
                            Dim key As String = currentresultline(currentresultline.Length - 1)
                            ' Field 1 holds the component type as text, converted to the enum
                            ' under Option Strict Off.
                            Dim linkType As PartTypes.FlowbarTCPart.TCPartTypeEnum = CType(currentresultline(1), PartTypes.FlowbarTCPart.TCPartTypeEnum)
                            ' When field 3 is "0" the exterior data starts one column earlier. The
                            ' start flag, start end point, end flag and end end point then sit at
                            ' offsets 4 to 7 instead of 5 to 8.
                            Dim localIndexOffset As Integer = 5
                            If currentresultline(3) = "0" Then
                                localIndexOffset = 4
                            End If
                            Dim NodeOnExteriorStart As Integer = CInt(currentresultline(localIndexOffset)), NodeOnExteriorEnd As Integer = CInt(currentresultline(localIndexOffset + 2))

                            ' Each counter sizes the matching table read after this loop.
                            ' HeatExchangerPipe and ComplexFlowbar have no table of their own.
                            Select Case linkType
                                Case PartTypes.FlowbarTCPart.TCPartTypeEnum.Turbine
                                    turbines = turbines + 1
                                Case PartTypes.FlowbarTCPart.TCPartTypeEnum.Compressor
                                    ma = ma + 1
                                Case PartTypes.FlowbarTCPart.TCPartTypeEnum.Pump
                                    wa = wa + 1
                                Case PartTypes.FlowbarTCPart.TCPartTypeEnum.Pipe
                                    mt = mt + 1
                                Case PartTypes.FlowbarTCPart.TCPartTypeEnum.Condenser
                                    co = co + 1
                                Case PartTypes.FlowbarTCPart.TCPartTypeEnum.Evaporator
                                    ev = ev + 1
                                Case PartTypes.FlowbarTCPart.TCPartTypeEnum.Boiler
                                    hr = hr + 1
                                Case PartTypes.FlowbarTCPart.TCPartTypeEnum.Valve
                                    vl = vl + 1
                                Case PartTypes.FlowbarTCPart.TCPartTypeEnum.MixingChamber
                                    mc = mc + 1
                                Case PartTypes.FlowbarTCPart.TCPartTypeEnum.HeatExchanger
                                    hx = hx + 1
                                Case PartTypes.FlowbarTCPart.TCPartTypeEnum.HeatExchangerPipe
                                Case PartTypes.FlowbarTCPart.TCPartTypeEnum.ComplexFlowbar
                            End Select

                            ' Flags of 1 at both ends mean one end point on each side. The numbers
                            ' are 1-based positions in TCendpointResults.
                            If NodeOnExteriorStart = 1 AndAlso NodeOnExteriorEnd = 1 Then
                                Dim startEndPt As Integer = CInt(currentresultline(localIndexOffset + 1))
                                Dim endEndPt As Integer = CInt(currentresultline(localIndexOffset + 3))

                                Dim startEP As EndpointResult = TCendpointResults(startEndPt - 1)
                                Dim endEP As EndpointResult = TCendpointResults(endEndPt - 1)
                                ' Three nodes give two segment slots. Flow quantities fill (0) and
                                ' (1) from the two end points. Pressure and temperature get a
                                ' middle node averaged from both ends, so 100 and 80 kPa give 90
                                ' at node 1.
                                Dim fbThermoResult As New FlowbarResult(3, True)

                                fbThermoResult.partKey = key

                                flowbarResults.Add(fbThermoResult)
                                fbThermoResult.enthalpyFlowRate(0) = startEP.enthalpyFlowRate
                                fbThermoResult.enthalpyFlowRate(1) = endEP.enthalpyFlowRate
                                fbThermoResult.flowRate(0) = startEP.flowRate
                                fbThermoResult.flowRate(1) = endEP.flowRate
                                fbThermoResult.massFlowRate(0) = startEP.massFlowRate
                                fbThermoResult.massFlowRate(1) = endEP.massFlowRate
                                fbThermoResult.pressure(0) = startEP.pressure
                                fbThermoResult.pressure(2) = endEP.pressure
                                fbThermoResult.pressure(1) = (startEP.pressure + endEP.pressure) * 0.5
                                fbThermoResult.temp(0) = startEP.temperature
                                fbThermoResult.temp(2) = endEP.temperature
                                fbThermoResult.temp(1) = (startEP.temperature + endEP.temperature) * 0.5
                            ElseIf (NodeOnExteriorStart = 2 AndAlso NodeOnExteriorEnd = 2) Then
                                ' Flags of 2 mean two end points on each side, written as two
                                ' space-separated numbers inside one tab field.
                                Dim startEndPointsStr As String() = currentresultline(localIndexOffset + 1).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                                Dim endEndPointsStr As String() = currentresultline(localIndexOffset + 3).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                                Dim startEndPoint1 As Integer = CInt(startEndPointsStr(0))
                                Dim startEndPoint2 As Integer = CInt(startEndPointsStr(1))
                                Dim endEndPoint1 As Integer = CInt(endEndPointsStr(0))
                                Dim endEndPoint2 As Integer = CInt(endEndPointsStr(1))
                                Dim startEP1 As EndpointResult = TCendpointResults(startEndPoint1 - 1)
                                Dim startEP2 As EndpointResult = TCendpointResults(startEndPoint2 - 1)
                                Dim endEP1 As EndpointResult = TCendpointResults(endEndPoint1 - 1)
                                Dim endEP2 As EndpointResult = TCendpointResults(endEndPoint2 - 1)
                                ' Five nodes: the first pair at nodes 0 and 1, the average of all
                                ' four at node 2, and the second pair at 3 and 4. The four segment
                                ' slots take start1, end1, start2 and end2 in that order.
                                Dim fbThermoResult As New FlowbarResult(5, True)

                                fbThermoResult.partKey = key
                                flowbarResults.Add(fbThermoResult)
                                fbThermoResult.enthalpyFlowRate(0) = startEP1.enthalpyFlowRate
                                fbThermoResult.enthalpyFlowRate(1) = endEP1.enthalpyFlowRate
                                fbThermoResult.enthalpyFlowRate(2) = startEP2.enthalpyFlowRate
                                fbThermoResult.enthalpyFlowRate(3) = endEP2.enthalpyFlowRate
                                fbThermoResult.flowRate(0) = startEP1.flowRate
                                fbThermoResult.flowRate(1) = endEP1.flowRate
                                fbThermoResult.flowRate(2) = startEP2.flowRate
                                fbThermoResult.flowRate(3) = endEP2.flowRate
                                fbThermoResult.massFlowRate(0) = startEP1.massFlowRate
                                fbThermoResult.massFlowRate(1) = endEP1.massFlowRate
                                fbThermoResult.massFlowRate(2) = startEP2.massFlowRate
                                fbThermoResult.massFlowRate(3) = endEP2.massFlowRate
                                fbThermoResult.pressure(0) = startEP1.pressure
                                fbThermoResult.pressure(1) = endEP1.pressure
                                fbThermoResult.pressure(2) = (startEP1.pressure + endEP1.pressure + startEP2.pressure + endEP2.pressure) * 0.25
                                fbThermoResult.pressure(3) = startEP2.pressure
                                fbThermoResult.pressure(4) = endEP2.pressure
                                fbThermoResult.temp(0) = startEP1.temperature
                                fbThermoResult.temp(1) = endEP1.temperature
                                fbThermoResult.temp(2) = (startEP1.temperature + endEP1.temperature + startEP2.temperature + endEP2.temperature) * 0.25
                                fbThermoResult.temp(3) = startEP2.temperature
                                fbThermoResult.temp(4) = endEP2.temperature

                            Else
                                'There are either more than 2 endpts or there are no endpts for this thermo result
                                Dim fbThermoResult As New FlowbarResult(3, True)

                                ' Every component appends exactly one result, even one with no
                                ' usable end points. That keeps component n at
                                ' flowbarResults(numSections + n - 1) for the tables below and for
                                ' the key pass.
                                flowbarResults.Add(fbThermoResult)
                            End If

                            k = k + 1
                        Next

                        ' The tables follow in a fixed order: turbine, compressor, pump, pipe,
                        ' condenser, evaporator, boiler, valve, mixing chamber, heat exchanger.
                        ' Each present table has 4 header lines and one row per counted component.
                        ' A type with a count of 0 is assumed to have no table at all.
                        If turbines > 0 Then
                            'now read in heat loss, energy convert, 
                            'irreversibility and entropy gen from file
                            currLine = currLine + 4
                            For i = 0 To turbines - 1
                                'For Turbine-  nodecount#, HeatLoss, Actwork, isentWork, PressRatio, effic, Delta KE,Delta PE, Delta Enthalpy 

                                currentresultline = linesOfFile(currLine).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

                                ' Column 0 is the 1-based component number from the component
                                ' list, not the row position, so rows need not follow the
                                ' component order.
                                Dim fbTCresult As Integer = CInt(currentresultline(0))

                                Dim FlowbarTurb As FlowbarResult = flowbarResults(numSections + fbTCresult - 1)

                                ' Thermo values are kept as the text read from the file, with no
                                ' unit conversion.
                                With FlowbarTurb.thermoResult
                                    .heatLoss = (currentresultline(3)) ' heat loss
                                    .workOut = (currentresultline(4)) ' work 
                                    .workIsentropic = (currentresultline(5)) ' isentropic work
                                    .pressRatio = (currentresultline(6)) ' the pressure ratio
                                    .efficiency = (currentresultline(7)) ' efficiency
                                    .deltaKE = (currentresultline(8)) ' Delta KE
                                    .deltaPE = (currentresultline(9)) ' Delta PE
                                    .deltaEnthalpy = (currentresultline(10)) ' Delta enthalpy
                                End With

                                currLine = currLine + 1

                            Next
                        End If

                        If ma > 0 Then
                            'now read in heat loss, energy convert, 
                            'irreversibility and entropy gen from file
                            currLine = currLine + 4
                            For i = 0 To ma - 1
                                'For Compressor-  nodecount#, HeatLoss, Actwork, isentWork, PressRatio, effic, Delta KE,Delta PE, Delta Enthalpy 

                                currentresultline = linesOfFile(currLine).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

                                Dim fbTCresult As Integer = CInt(currentresultline(0))

                                Dim faXca As FlowbarResult = flowbarResults(numSections + fbTCresult - 1)

                                With faXca.thermoResult
                                    .heatLoss = (currentresultline(3)) ' heat loss
                                    .workIn = (currentresultline(4)) ' work 
                                    .workIsentropic = (currentresultline(5)) ' isentropic work
                                    .pressRatio = (currentresultline(6)) ' the pressure ratio
                                    .efficiency = (currentresultline(7)) ' efficiency
                                    .deltaKE = (currentresultline(8)) ' Delta KE
                                    .deltaPE = (currentresultline(9)) ' Delta PE
                                    .deltaEnthalpy = (currentresultline(10)) ' Delta enthalpy
                                End With

                                currLine = currLine + 1
                            Next
                        End If

                        If wa > 0 Then
                            'now read in heat loss, energy convert, 
                            'irreversibility and entropy gen from file
                            currLine = currLine + 4
                            For i = 0 To wa - 1
                                'For Pump-  nodecount#, HeatLoss, Actwork, isentWork, PressRatio, effic, Delta KE,Delta PE, Delta Enthalpy 

                                currentresultline = linesOfFile(currLine).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

                                Dim fbTCresult As Integer = CInt(currentresultline(0))

                                Dim wrkIn As FlowbarResult = flowbarResults(numSections + fbTCresult - 1)

                                With wrkIn.thermoResult
                                    .heatLoss = (currentresultline(3)) ' heat loss
                                    .workIn = (currentresultline(4)) ' work 
                                    .workIsentropic = (currentresultline(5)) ' isentropic work
                                    .pressRatio = (currentresultline(6)) ' the pressure ratio
                                    .efficiency = (currentresultline(7)) ' efficiency
                                    .deltaKE = (currentresultline(8)) ' Delta KE
                                    .deltaPE = (currentresultline(9)) ' Delta PE
                                    .deltaEnthalpy = (currentresultline(10)) ' Delta enthalpy
                                End With

                                currLine = currLine + 1
                            Next
                        End If

                        If mt > 0 Then
                            'now read in heat loss, energy convert, 
                            'irreversibility and entropy gen from file
                            currLine = currLine + 4
                            For i = 0 To mt - 1
                                currentresultline = linesOfFile(currLine).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

                                Dim fbTCresult As Integer = CInt(currentresultline(0))

                                Dim pipe As FlowbarResult = flowbarResults(numSections + fbTCresult - 1)

                                With pipe.thermoResult
                                    .heatLoss = currentresultline(3) ' heat loss 
                                    .frictionHead = currentresultline(4) ' friction head
                                    .darcyFriction = currentresultline(5) ' friction factor
                                    .minorLoss = currentresultline(6) ' minor loss
                                    .area = currentresultline(7) ' area
                                    .perimeter = currentresultline(8) ' length   at  this node
                                    .reynolds = currentresultline(9) '  reynolds number
                                    .pressureDrop = currentresultline(10) 'pressure drop
                                End With

                                currLine = currLine + 1
                            Next
                        End If

                        If co > 0 Then
                            currLine = currLine + 4
                            For i = 0 To co - 1
                                currentresultline = linesOfFile(currLine).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

                                Dim fbTCresult As Integer = CInt(currentresultline(0))

                                Dim cond As FlowbarResult = flowbarResults(numSections + fbTCresult - 1)

                                With cond.thermoResult
                                    .heatOut = currentresultline(3) ' heat out  
                                    .frictionHead = currentresultline(4) ' friction head
                                    .darcyFriction = currentresultline(5) ' friction factor
                                    .minorLoss = currentresultline(6) ' minor loss
                                    .area = currentresultline(7) ' area
                                    .perimeter = currentresultline(8) ' length   at  this node
                                    .reynolds = currentresultline(9) '  reynolds number
                                    .pressureDrop = currentresultline(10) 'pressure drop
                                End With

                                currLine = currLine + 1
                            Next
                        End If

                        If ev > 0 Then
                            currLine = currLine + 4
                            For i = 0 To ev - 1
                                currentresultline = linesOfFile(currLine).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

                                Dim fbTCresult As Integer = CInt(currentresultline(0))

                                Dim evap As FlowbarResult = flowbarResults(numSections + fbTCresult - 1)

                                With evap.thermoResult
                                    .heatIn = currentresultline(3) ' heat in  
                                    .frictionHead = currentresultline(4) ' friction head
                                    .darcyFriction = currentresultline(5) ' friction factor
                                    .minorLoss = currentresultline(6) ' minor loss
                                    .area = currentresultline(7) ' area
                                    .perimeter = currentresultline(8) ' length   at  this node
                                    .reynolds = currentresultline(9) '  reynolds number
                                    .pressureDrop = currentresultline(10) 'pressure drop
                                End With

                                currLine = currLine + 1
                            Next
                        End If

                        If hr > 0 Then
                            currLine = currLine + 4
                            For i = 0 To hr - 1
                                currentresultline = linesOfFile(currLine).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

                                Dim fbTCresult As Integer = CInt(currentresultline(0))

                                Dim heatin As FlowbarResult = flowbarResults(numSections + fbTCresult - 1)

                                With heatin.thermoResult
                                    .heatIn = currentresultline(3) ' heat in  
                                    .frictionHead = currentresultline(4) ' friction head
                                    .darcyFriction = currentresultline(5) ' friction factor
                                    .minorLoss = currentresultline(6) ' minor loss
                                    .area = currentresultline(7) ' area
                                    .perimeter = currentresultline(8) ' length   at  this node
                                    .reynolds = currentresultline(9) '  reynolds number
                                    .pressureDrop = currentresultline(10) 'pressure drop
                                End With

                                currLine = currLine + 1
                            Next
                        End If

                        If vl > 0 Then
                            currLine = currLine + 4
                            For i = 0 To vl - 1
                                currentresultline = linesOfFile(currLine).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

                                Dim fbTCresult As Integer = CInt(currentresultline(0))

                                Dim vlve As FlowbarResult = flowbarResults(numSections + fbTCresult - 1)

                                With vlve.thermoResult
                                    .pressureDrop = currentresultline(3) 'pressure drop
                                    .minorLoss = currentresultline(4) 'minor loss
                                End With
                                currLine = currLine + 1
                            Next
                        End If

                        If mc > 0 Then
                            currLine = currLine + 4
                            For i = 0 To mc - 1
                                currentresultline = linesOfFile(currLine).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

                                ' Mixing chamber rows are only read to keep the line count in
                                ' step; nothing is stored.
                                Dim fbTCresult As Integer = CInt(currentresultline(0))

                                Dim fbMix As FlowbarResult = flowbarResults(numSections + fbTCresult - 1)

                                'the mixing chamber has no thermo results
                                currLine = currLine + 1
                            Next
                        End If

                        'Read in the Heat exchanger results for heat exchanger pipes
                        If hx > 0 Then
                            currLine = currLine + 4
                            For i = 0 To hx - 1
                                Dim epsRatio, ntu, ualphaAsterisk, partiRhs() As String, fp1TCPipeData As Boolean
                                Dim fp2TCPipeData As Boolean, hxHeat_, ua_pipe2_, rhsType1_, rhsType2_ As String
                                Dim pipe1PartId_, pipe2PartId_ As String

                                currentresultline = linesOfFile(currLine).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

                                Dim fbTCresult As Integer = CInt(currentresultline(0))

                                Dim hxPipe As FlowbarResult = flowbarResults(numSections + fbTCresult - 1)
                                ' Columns 6 to 9 give a type and a part number for each side. Type
                                ' "2" means that side's data follows as a row of its own. Any
                                ' other type links to a regular section result by its 1-based
                                ' number.
                                rhsType1_ = currentresultline(6)
                                pipe1PartId_ = currentresultline(7)
                                rhsType2_ = currentresultline(8)
                                pipe2PartId_ = currentresultline(9)
                                fp1TCPipeData = False
                                fp2TCPipeData = False

                                If rhsType1_ = "2" Then
                                    fp1TCPipeData = True
                                End If
                                If rhsType2_ = "2" Then
                                    fp2TCPipeData = True
                                End If
                                With hxPipe.thermoResult
                                    .epsilon = currentresultline(3)
                                    .ntu = currentresultline(4)
                                    .ua = currentresultline(5)
                                    ' The exchanged heat in column 10 is optional; shorter rows
                                    ' leave hxHeat unset.
                                    If currentresultline.GetUpperBound(0) > 9 Then
                                        .hxHeat = (currentresultline(10))
                                    End If
                                End With

                                ' A side with its own data row is 3 lines further on. Otherwise
                                ' the next line is read but used only when that side has data.
                                If fp1TCPipeData Then
                                    currLine = currLine + 3
                                Else
                                    currLine = currLine + 1
                                End If

                                '***formatted by setData
                                partiRhs = linesOfFile(currLine).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

                                If fp1TCPipeData Then
                                    hxPipe.thermoResult.fp1TCResult = New ThermoResult
                                    With hxPipe.thermoResult.fp1TCResult
                                        .pressureDrop = partiRhs(4)
                                        ' friction head
                                        .frictionHead = partiRhs(5)
                                        ' friction factor
                                        .darcyFriction = partiRhs(6)
                                        ' minor loss
                                        .minorLoss = partiRhs(7)
                                        ' area
                                        .area = partiRhs(8)
                                        ' length   at  this node
                                        .perimeter = partiRhs(9)
                                        '  reynolds number
                                        .reynolds = partiRhs(10)
                                    End With
                                Else
                                    Dim nodeOffset_ As Integer = CInt(pipe1PartId_) - 1
                                    ' This stores a reference to the regular section's result
                                    ' object, so later changes to that object show through here.
                                    ' nodeOffset_ is an index among the regular sections.
                                    hxPipe.thermoResult.fp1RegResult = CType(flowbarResults(nodeOffset_), FlowbarResult)
                                End If

                                ' The second side's row is 3 lines on only when the first side had
                                ' no row of its own. If the first side did, the second row follows
                                ' directly.
                                If fp2TCPipeData AndAlso Not fp1TCPipeData Then
                                    currLine = currLine + 3
                                Else
                                    currLine = currLine + 1
                                End If

                                '***formatted by setData
                                partiRhs = linesOfFile(currLine).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

                                If fp2TCPipeData Then
                                    hxPipe.thermoResult.fp2TCResult = New ThermoResult
                                    With hxPipe.thermoResult.fp2TCResult
                                        .pressureDrop = partiRhs(4)
                                        ' friction head
                                        .frictionHead = partiRhs(5)
                                        ' friction factor
                                        .darcyFriction = partiRhs(6)
                                        ' minor loss
                                        .minorLoss = partiRhs(7)
                                        ' area
                                        .area = partiRhs(8)
                                        ' length   at  this node
                                        .perimeter = partiRhs(9)
                                        '  reynolds number
                                        .reynolds = partiRhs(10)
                                    End With
                                Else
                                    Dim nodeOffset_ As Integer = CInt(pipe2PartId_) - 1
                                    hxPipe.thermoResult.fp2RegResult = CType(flowbarResults(nodeOffset_), FlowbarResult)
                                End If

                                ' Moves past the last line used by this exchanger.
                                currLine = currLine + 1
                            Next
                        End If

                    End If
                Catch ex As Exception
                    Util.PrintWarn("Unable to read Thermo Results. Problem on or near line " & currLine, MsgBoxStyle.Exclamation)
                End Try
            End If

            'set the keys for the results correctly in the endpointLastResults
            k = Array.IndexOf(linesOfFile, "Section 1: Flow Bar Input")
            ' Keys are set after parsing by searching the file for marker lines, so this pass does
            ' not depend on currLine. A missing marker skips that kind of key.
            If k <> -1 Then
                ' Section rows start 5 lines after the marker, tab-separated, with the key in the
                ' last field. Rows are matched to results by position.
                k = k + 5
                For l As Integer = 0 To numSections - 1
                    currentresultline = linesOfFile(k).Split(New Char() {vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    Dim key As String = currentresultline(currentresultline.Length - 1)
                    flowbarResults(l).partKey = key
                    ' "-dynamic-" sections get their key but no map entry. Dictionary.Add throws
                    ' on a repeated key, and this part is not inside a Try, so a repeat ends the
                    ' whole read.
                    If Not key = "-dynamic-" Then
                        'corresponding key in the input file
                        fbMdlInpAssocs.Add(key, l)
                    End If
                    k = k + 1
                Next
            End If

            k = Array.IndexOf(linesOfFile, "EP Variables:")
            If k <> -1 Then
                k = k + 4
                For l As Integer = 0 To numEndpoints - 1
                    currentresultline = linesOfFile(k).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim key As String = currentresultline(currentresultline.Length - 1)
                    endpointResults(l).partKey = key
                    ' End point keys starting with "-d" are left out of the map.
                    If Not key.StartsWith("-d") Then
                        epMdlInpAssocs.Add(key, l)
                    End If
                    k = k + 1
                Next
            End If

            k = Array.IndexOf(linesOfFile, "No of Capacitance Nodes")
            If k <> -1 Then
                k = k + 6
                For l As Integer = 0 To numCapNodes - 1
                    currentresultline = linesOfFile(k).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim key As String = currentresultline(currentresultline.Length - 1)
                    capacitanceResults(l).partKey = key
                    If Not key.StartsWith("-d") Then
                        capMdlInpAssocs.Add(key, l)
                    End If
                    k = k + 1
                Next
            End If

            k = Array.IndexOf(linesOfFile, "TC Components:")
            If k <> -1 Then

                k = k + 4
                For l As Integer = 0 To numThermoCapNodes - 1
                    currentresultline = linesOfFile(k).Split(New Char() {vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    Dim key As String = currentresultline(currentresultline.Length - 1)
                    ' This sets the key on every TC result, including those with no usable end
                    ' points, from the same rows read during component parsing. Regular sections
                    ' and TC components share fbMdlInpAssocs, so their keys must not overlap.
                    flowbarResults(l + numSections).partKey = key
                    If Not key = "-dynamic-" Then
                        'corresponding key in the input file
                        fbMdlInpAssocs.Add(key, l + numSections)
                    End If
                    k = k + 1
                Next
            End If

            'set the flowrates for the flowbars
            For k = 0 To numSections - 1
                ' The file gives regular sections no flow rate. It is derived here from the part's
                ' Cross_Section_Area times each segment velocity. Any failure for a section, such
                ' as a part not found, leaves its flow rates at 0 and is ignored.
                Try
                    Dim rsltFb As FlowbarResult = flowbarResults(k)
                    If Not rsltFb.partKey.Contains("dynamic") Then
                        Dim flowbar As GlbParts.Part = CMod.getPartWGlobalKey(rsltFb.partKey)
                        Dim CSA As Single = Util.ConvertStringToSingle(flowbar.getEvaluatedSPropVal("Cross_Section_Area", "0", True, True))
                        For j As Integer = 0 To rsltFb.numberNodes - 2
                            Dim vel As Single = rsltFb.velocity(j)
                            ' 0.01 m² at 2 m/s gives 0.02. The velocities here are already
                            ' magnitudes.
                            Dim flowRate As Single = CSA * vel
                            minFlow = Math.Min(minFlow, flowRate)
                            maxFlow = Math.Max(maxFlow, flowRate)
                            rsltFb.flowRate(j) = flowRate
                        Next
                    End If
                Catch ex As Exception

                End Try

                currLine = currLine + 1
            Next

            'Clear the sensor results and read the sensor results file
            CMod.ClearSensorResults()
            ' Only lines whose index is above this value are parsed, so 0 skips the first
            ' non-empty line. resInter is created by the call if it is still Nothing.
            Dim start As Integer = 0
            Dim lastTime As Single = 0.0F
            ReadIntermediateSensorData(fileName, start, lastTime, resInter)
        End Sub ' ReadResults


        ''' <summary>
        ''' Reads in the intermediate sensor data that is generated throughout the transient simulation
        ''' </summary>
        ''' <param name="inputFileName_">input file name</param>
        ''' <param name="lastSensorLineRead_">last line read to avoid rereading in file (when simulation is restarted)</param>
        ''' <param name="lastIterationTime_">last iteration time</param>
        ''' <param name="resInter_">intermediate in results</param>
        ''' <remarks></remarks>
        Public Shared Sub ReadIntermediateSensorData(ByVal inputFileName_ As String, ByRef lastSensorLineRead_ As Integer, ByRef lastIterationTime_ As Single, ByRef resInter_ As ResultsIntermediate)
            Dim sensorFileName As String
            ' The sensor file sits next to the input file with the extension replaced by
            ' .sensor.xls. Its rows are tab-separated text.
            sensorFileName = Util.getFileNameWOextFromFileName(inputFileName_) + ".sensor.xls"

            If IO.File.Exists(sensorFileName) Then
                If resInter_ Is Nothing Then
                    resInter_ = New ResultsIntermediate
                    lastSensorLineRead_ = 0
                End If
                'Read in the last sensor lines that were not saved at the base lastSensorLineRead
                Dim fs As New IO.FileStream(sensorFileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                ' fs is opened with FileShare.ReadWrite, so the file can be read while another
                ' process still holds it open for writing.
                Dim sr As New System.IO.StreamReader(fs)
                Dim s As String, index As Integer = -1
                Dim sensorLine As String()
                Dim nbrSensors As Integer, nbrSensFnsIncluded As Integer

                Try
                Do
                    s = sr.ReadLine
                    ' Comparing with vbNullString treats Nothing and an empty string alike, so a
                    ' blank line ends the read just as the end of file does.
                    If s <> vbNullString Then
                        index += 1
                        ' index counts non-empty lines from 0. On exit lastSensorLineRead_ holds
                        ' the last index read, so the next call carries on after it.
                        If index > lastSensorLineRead_ Then
                            sensorLine = s.Split(New Char() {vbTab}, StringSplitOptions.RemoveEmptyEntries)
                            ' Column 0 is the time, then one column per sensor. The count is
                            ' capped by both the known sensors and the columns present, so neither
                            ' a short row nor a changed sensor list indexes past either.
                            nbrSensors = Math.Min(CMod.sensors.Count, sensorLine.Length - 1)
                            Dim currTime As Single = Util.ConvertStringToSingle(sensorLine(0))
                            resInter_.timeSteps.Add(currTime)
                            For j As Integer = 1 To nbrSensors
                                Dim sensResStr As String = sensorLine(j)
                                ' A non-numeric entry is stored as Single.MaxValue, so it still
                                ' takes its place in that sensor's list.
                                If Util.IsNumber(sensResStr) Then
                                    CMod.sensors(j - 1).sensResult.Add(Util.ConvertStringToSingle(sensResStr))
                                Else
                                    CMod.sensors(j - 1).sensResult.Add(Single.MaxValue)
                                End If

                            Next
                            Dim lstSensorFns As List(Of GlbSensor.SensorFunction) = CMod.GetAllSensorFunctionsIncluded
                            ' Sensor function columns follow the sensor columns and are capped the
                            ' same way.
                            nbrSensFnsIncluded = Math.Min(lstSensorFns.Count, sensorLine.Length - 1 - nbrSensors)
                            Dim fromJ As Integer = nbrSensors + 1, toJ As Integer = fromJ + nbrSensFnsIncluded - 1
                            For j As Integer = fromJ To toJ
                                Dim sensResStr As String = sensorLine(j)
                                If Util.IsNumber(sensResStr) Then
                                    lstSensorFns(j - fromJ).sensResult.Add(Util.ConvertStringToSingle(sensResStr))
                                Else
                                    lstSensorFns(j - fromJ).sensResult.Add(Single.MaxValue)
                                End If
                            Next

                            'Try to populate the flow bar loop data if its present
                            Dim startLoop As Integer = nbrSensors + nbrSensFnsIncluded
                            ' Any remaining columns are loop data: Tmax and Tmin, then one group
                            ' per loop.
                            If startLoop < sensorLine.Length - 1 Then
                                ' A parse error in the loop data drops the rest of that row's loop
                                ' values. Values already added stay.
                                Try
                                    With resInter_
                                        .Tmax = Util.ConvertStringToSingle(sensorLine(startLoop + 1))
                                        resInter_.lstTmaxs.Add(.Tmax)
                                        .Tmin = Util.ConvertStringToSingle(sensorLine(startLoop + 2))
                                        resInter_.lstTmins.Add(.Tmin)
                                        Dim count As Integer = 0
                                        Dim currSensLoopRes As ResultsIntermediate.LoopResultInter
                                        ' Each loop group spans 6 columns. The first 2 are skipped
                                        ' and the next 4 are Pmax, Pmin, FRmax and FRmin. With
                                        ' startLoop 2: Tmax at 3, Tmin at 4, loop 1 at 7 to 10,
                                        ' loop 2 at 13 to 16.
                                        Dim k As Integer = startLoop + 3
                                        Do While k < sensorLine.Length - 1
                                            k = k + 2
                                            ' Loop entries are matched by position across calls,
                                            ' so each loop keeps one growing history.
                                            If resInter_.lstLoopResults.Count > count Then
                                                currSensLoopRes = resInter_.lstLoopResults(count)
                                            Else
                                                currSensLoopRes = New ResultsIntermediate.LoopResultInter
                                                resInter_.lstLoopResults.Add(currSensLoopRes)
                                            End If
                                            currSensLoopRes.Pmax = Util.ConvertStringToSingle(sensorLine(k))
                                            currSensLoopRes.Pmin = Util.ConvertStringToSingle(sensorLine(k + 1))
                                            currSensLoopRes.FRmax = Util.ConvertStringToSingle(sensorLine(k + 2))
                                            currSensLoopRes.FRmin = Util.ConvertStringToSingle(sensorLine(k + 3))
                                            currSensLoopRes.lstPmaxs.Add(currSensLoopRes.Pmax)
                                            currSensLoopRes.lstPmins.Add(currSensLoopRes.Pmin)
                                            currSensLoopRes.lstFRmaxs.Add(currSensLoopRes.FRmax)
                                            currSensLoopRes.lstFRmins.Add(currSensLoopRes.FRmin)
                                            k = k + 4
                                            count += 1
                                        Loop
                                    End With
                                Catch ex As Exception
                                End Try
                            End If

                            lastIterationTime_ = Util.ConvertStringToSingle(sensorLine(0))

                        End If
                    End If
                Loop While s <> vbNullString
                Finally
                    sr.Close()
                    fs.Close()
                End Try
                lastSensorLineRead_ = index
            End If
        End Sub

        ''' <summary>
        ''' Read the current sensor results information
        ''' </summary>
        ''' <param name="resultFileName">File name of the results</param>
        ''' <param name="inpFileLines">Lines in the input file</param>
        ''' <remarks></remarks>
        Public Sub ReadSensorResults(ByVal resultFileName As String, ByVal inpFileLines As String())
            Dim sensorDataLine As String()
            Dim j As Integer, numSensors As Integer

            'we need to reread the sensor information from the input file in case we have added, removed
            'or changed them sinze the incremental results were read in
            Try
                ' Any exception ends the read silently and keeps whatever was added so far.
                Dim sensorPointLine As Integer

                sensorPointLine = 0
                ' The sensor count sits 2 lines after the marker, and the sensor rows start 4
                ' lines after the count. If the marker is missing, numSensors stays 0 and no
                ' sensor data is read.
                sensorPointLine = Array.IndexOf(inpFileLines, "No of Sensor Points")
                numSensors = 0
                If sensorPointLine <> -1 Then
                    sensorPointLine = sensorPointLine + 2


                    numSensors = CInt(inpFileLines(sensorPointLine))

                    sensorPointLine = sensorPointLine + 4
                    For j = 1 To numSensors

                        Dim sensFromInp As String() = inpFileLines(sensorPointLine).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

                        Dim partKey_ As String = sensFromInp(1), pOC_ As String = sensFromInp(2), pnt_ As String = sensFromInp(3), partId_ As String = sensFromInp(4)
                        Dim prop_ As String = sensFromInp(5)
                        For i As Integer = 6 To sensFromInp.Length - 1
                            prop_ = prop_ & sensFromInp(i)

                        Next
                        prop_ = prop_.Substring(1, prop_.Length - 2)

                        sensorPointLine = sensorPointLine + 1
                    Next
                End If

                CMod.ClearSensorResults()

                'Read in the result data
                Dim sensorDataFile As String
                sensorDataFile = Util.getFileNameWOextFromFileName(resultFileName)
                sensorDataFile = sensorDataFile & ".sensor.xls"
                If IO.File.Exists(sensorDataFile) Then
                    If numSensors > 0 Then


                        Dim sdArray As String()
                        sdArray = IO.File.ReadAllLines(sensorDataFile)
                        Dim lineNbr As Integer, cnt As Integer, sensor As GlbSensor.Sensor

                        For lineNbr = 1 To sdArray.Length - 1
                            sensorDataLine = sdArray(lineNbr).Split(New Char() {vbTab}, StringSplitOptions.RemoveEmptyEntries)

                            If sensorDataLine.Length > 1 Then
                                'Loop thru the results that exist for a particular line
                                For cnt = 1 To Math.Min(CMod.sensors.Count, sensorDataLine.Length - 1)
                                    sensor = CMod.sensors(cnt - 1)
                                    sensor.sensResult.Add(Util.ConvertStringToSingle(sensorDataLine(cnt)))
                                Next
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' used to store intermediate results during an active simulation created at 
        ''' intervals specified in the app information
        ''' </summary>
        ''' <remarks></remarks>
        Public Class ResultsIntermediate
            Public Tmax As Single
            Public Tmin As Single
            Public lstTmaxs As New List(Of Single)
            Public lstTmins As New List(Of Single)
            Public Class LoopResultInter
                Public Pmax As Single
                Public Pmin As Single
                Public FRmax As Single
                Public FRmin As Single
                Public lstPmaxs As New List(Of Single)
                Public lstPmins As New List(Of Single)
                Public lstFRmaxs As New List(Of Single)
                Public lstFRmins As New List(Of Single)

            End Class
            Public lstLoopResults As New List(Of LoopResultInter)
            Public timeSteps As New List(Of Single)
        End Class
    End Class

    ''' <summary>
    ''' Stores the results for a particular flowbar
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Class FlowbarResult
        ''' <summary>
        ''' Node arrays (temp, pressure) hold numberNodes values. Segment arrays (velocity and the
        ''' flow rates) hold one fewer, so a 5-node section has 5 temperatures and 4 velocities.
        ''' </summary>
        Public partKey As String
        Public numberNodes As Integer
        'Store in SI
        Public temp() As Single
        Public velocity() As Single
        Public pressure() As Single
        Public flowRate() As Single
        Public massFlowRate() As Single
        Public enthalpyFlowRate() As Single
        'Makes it so you can show flow going in the negative direction
        Public isNegativeFlow As Boolean
        Public thermoResult As ThermoResult
        Public Sub New(ByVal Number_Nodes_ As Integer, Optional ByVal isThermo As Boolean = False)
            ' ReDim to an upper bound of -1 gives an empty array, so a 1-node result has no
            ' segment values.
            numberNodes = Number_Nodes_
            ReDim temp(numberNodes - 1)
            ReDim pressure(numberNodes - 1)
            ReDim velocity(numberNodes - 2)
            ReDim flowRate(numberNodes - 2)
            ReDim massFlowRate(numberNodes - 2)
            ReDim enthalpyFlowRate(numberNodes - 2)
            If isThermo Then thermoResult = New ThermoResult
        End Sub
        ''' <summary>
        ''' Leaves every array Nothing. DrawFBResult checks velocity for Nothing before drawing.
        ''' </summary>
        Public Sub New()

        End Sub

        Public Function getTemp() As Single
            ' Without an index, the getters return the middle node or segment. For 5 nodes that is
            ' Floor(5 * 0.5) = 2, and for their 4 segments Floor((5 - 1) * 0.5) = 2. Floor returns
            ' a Double, which becomes the index under Option Strict Off.
            Dim middleTemp As Single = temp(Floor(numberNodes * 0.5))
            middleTemp = Util.Get_Value_From_SI(middleTemp, appInfo.resTempUnit)
            Return middleTemp
        End Function

        Public Function getTemp(ByVal i As Integer) As Single
            Dim nodeTemp As Single = temp(i)
            nodeTemp = Util.Get_Value_From_SI(nodeTemp, appInfo.resTempUnit)
            Return nodeTemp
        End Function

        Public Function getPressure() As Single
            Dim middlePressure As Single = pressure(Floor(numberNodes * 0.5))
            middlePressure = Util.Get_Value_From_SI(middlePressure, appInfo.resPresUnit)
            Return middlePressure
        End Function

        Public Function getPressure(ByVal i As Integer) As Single
            Dim nodePressure As Single = pressure(i)
            nodePressure = Util.Get_Value_From_SI(nodePressure, appInfo.resPresUnit)
            Return nodePressure
        End Function
        Public Function getVelocity() As Single
            Dim middleVel As Single = velocity(Floor((numberNodes - 1) * 0.5))
            middleVel = Util.Get_Value_From_SI(middleVel, appInfo.resVelUnit)
            Return middleVel
        End Function

        Public Function getVelocity(ByVal i As Integer) As Single
            Dim nodeVel As Single = velocity(i)
            nodeVel = Util.Get_Value_From_SI(nodeVel, appInfo.resVelUnit)
            Return nodeVel
        End Function
        Public Function getFlowRate() As Single
            Dim middleFR As Single = flowRate(Floor((numberNodes - 1) * 0.5))
            middleFR = Util.Get_Value_From_SI(middleFR, appInfo.resFlowRateUnit)
            Return middleFR
        End Function

        Public Function getFlowRate(ByVal i As Integer) As Single
            Dim nodeFR As Single = flowRate(i)
            nodeFR = Util.Get_Value_From_SI(nodeFR, appInfo.resFlowRateUnit)
            Return nodeFR
        End Function

        Public Function getMassFlowRate() As Single
            Dim middleMFR As Single = massFlowRate(Floor((numberNodes - 1) * 0.5))
            middleMFR = Util.Get_Value_From_SI(middleMFR, appInfo.resMassFlowRateUnit)
            Return middleMFR
        End Function

        Public Function getMassFlowRate(ByVal i As Integer) As Single
            Dim nodeMFR As Single = massFlowRate(i)
            nodeMFR = Util.Get_Value_From_SI(nodeMFR, appInfo.resMassFlowRateUnit)
            Return nodeMFR
        End Function

        Public Function getEnthFlowRate() As Single
            Dim middleEntFlowRate As Single = enthalpyFlowRate(Floor((numberNodes - 1) * 0.5))
            middleEntFlowRate = Util.Get_Value_From_SI(middleEntFlowRate, appInfo.resEnthalpyFlowRateUnit)
            Return middleEntFlowRate
        End Function

        Public Function getEnthFlowRate(ByVal i As Integer) As Single
            Dim nodeEntFlowRate As Single = enthalpyFlowRate(i)
            nodeEntFlowRate = Util.Get_Value_From_SI(nodeEntFlowRate, appInfo.resEnthalpyFlowRateUnit)
            Return nodeEntFlowRate
        End Function
    End Class

    ''' <summary>
    ''' class containing all the results for thermo
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Class ThermoResult
        ''' <summary>
        ''' Values are the text columns of the solver tables, kept unconverted. A field not given
        ''' for a component type stays Nothing.
        ''' </summary>
        Public heatLoss As String
        Public heatOut As String
        Public heatIn As String
        Public workOut As String
        Public workIn As String
        Public workIsentropic As String
        Public pressRatio As String
        Public efficiency As String
        Public deltaKE As String
        Public deltaPE As String
        Public deltaEnthalpy As String
        Public frictionHead As String
        Public darcyFriction As String
        Public minorLoss As String
        Public area As String
        Public perimeter As String
        Public reynolds As String
        Public pressureDrop As String

        'heat exchanger pipe thermo results
        Public epsilon As String
        Public ntu As String
        Public ua As String
        Public hxHeat As String

        ''' <summary>
        ''' For a heat exchanger each side is filled one way only: either a TC result from its own
        ''' row, or a Reg reference to a regular section's result.
        ''' </summary>
        Public fp1TCResult As ThermoResult
        Public fp1RegResult As FlowbarResult
        Public fp2TCResult As ThermoResult
        Public fp2RegResult As FlowbarResult

        Public Sub New()

        End Sub
    End Class

    ''' <summary>
    ''' Stores the result for a particular end point
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Class EndpointResult
        Public partKey As String
        'Store in SI
        Public pressure As Single
        Public temperature As Single
        Public velocity As Single
        Public massFlowRate As Single
        ''' <summary>
        ''' flowRate and enthalpyFlowRate are computed, not read, and only for thermo end points.
        ''' </summary>
        Public flowRate As Single
        Public enthalpy As Single
        Public enthalpyFlowRate As Single
        Public area As Single
        Public Sub New()

        End Sub

        Public Function getTemp() As Single
            Return Util.Get_Value_From_SI(temperature, appInfo.resTempUnit)
        End Function

        Public Function getPressure() As Single
            Return Util.Get_Value_From_SI(pressure, appInfo.resPresUnit)
        End Function
    End Class

    ''' <summary>
    ''' Class for storing the capacitance results
    ''' </summary>
    ''' <remarks>Store in si</remarks>
    <Serializable()> _
    Public Class CapacitanceResult
        Public partKey As String
        Public temperature As Single
        Public Sub New()

        End Sub

        Public Function getTemp() As Single
            Dim temp As Single
            temp = temperature
            temp = Util.Get_Value_From_SI(temp, appInfo.resTempUnit)
            Return temp
        End Function
    End Class

    ''' <summary>
    ''' Enumeration containing all modes of the result available to be displayed
    ''' </summary>
    ''' <remarks>Used everytime to check which mode of the results we are currenly in</remarks>
    Public Enum EnumResultMode
        ''' <summary>
        ''' None is the starting mode; SetSpectrum then leaves both range ends at 0.
        ''' </summary>
        None 'If no results set to none
        Temperature
        Pressure
        Velocity
        FlowRate
        MassFlowRate
        EnthFlowRate
    End Enum
End Module

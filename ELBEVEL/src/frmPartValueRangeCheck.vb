''' <summary>
''' Shows the minimum and maximum limits for 17 physical quantities held in
''' GlbApplication.appInfo.valueRanges, lets the user edit them in a grid, and writes them back when
''' Apply is pressed. The Load handler adds one row per quantity in a fixed order. ApplyRangeValues
''' reads the rows back in that same order by index, so the two lists must change together. The
''' Apply handler copies the values, then saves the application settings, then closes the form.
''' </summary>
Public Class frmPartValueRangeCheck

    ''' <summary>
    ''' Rebuilds the grid from the current settings each time the form loads. Any exception is
    ''' passed to PrintErr rather than stopping the form from opening.
    ''' </summary>
    Private Sub frmPreferences_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Header clicks must not reorder the rows, since ApplyRangeValues reads them by position.
            For Each col As DataGridViewColumn In dgvRangeValues.Columns
                col.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            ' Clearing first means each load starts with exactly the 17 rows below. Row 0 is flow
            ' rate and row 16 is thermal conductivity.
            dgvRangeValues.Rows.Clear()
            With GlbApplication.appInfo.valueRanges
                ' Each row is the label in column 0, the minimum in column 1 and the maximum in
                ' column 2. The values are placed in a String array, so the cells hold the text
                ' form of each limit.
                dgvRangeValues.Rows.Add(New String() {"Flow Rate (m^3/s)", .flowRateMin, .flowRateMax})
                dgvRangeValues.Rows.Add(New String() {"Heat In Fluid (Watt)", .heatInFluidMin, .heatInFluidMax})
                dgvRangeValues.Rows.Add(New String() {"Heat In Solid (Watt)", .heatInSolidMin, .heatInSolidMax})
                dgvRangeValues.Rows.Add(New String() {"Height (Meter)", .heightMin, .heightMax})
                dgvRangeValues.Rows.Add(New String() {"Cross Section Area (m^2)", .crossSectionAreaMin, .crossSectionAreaMax})
                dgvRangeValues.Rows.Add(New String() {"Length (Meter)", .lengthMin, .lengthMax})
                dgvRangeValues.Rows.Add(New String() {"Loss Coefficient K", .lossCoefficientMin, .lossCoefficientMax})
                dgvRangeValues.Rows.Add(New String() {"Mass (kg)", .massMin, .massMax})
                dgvRangeValues.Rows.Add(New String() {"Nusselt", .nusseltMin, .nusseltMax})
                dgvRangeValues.Rows.Add(New String() {"Perimeter (Meter)", .perimeterMin, .perimeterMax})
                dgvRangeValues.Rows.Add(New String() {"Pressure Change (Pa)", .pressureChangeMin, .pressureChangeMax})
                dgvRangeValues.Rows.Add(New String() {"Roughness (Meter)", .roughnessMin, .roughnessMax})
                dgvRangeValues.Rows.Add(New String() {"Solid Area (m^2)", .solidAreaMin, .solidAreaMax})
                dgvRangeValues.Rows.Add(New String() {"Specific Heat (J/kg-C)", .specificHeatMin, .specificHeatMax})
                dgvRangeValues.Rows.Add(New String() {"Temperature Fluid (C)", .temperatureFluidMin, .temperatureFluidMax})
                dgvRangeValues.Rows.Add(New String() {"Temperature Solid (C)", .temperatureSolidMin, .temperatureSolidMax})
                dgvRangeValues.Rows.Add(New String() {"Thermal Conductivity k (W/m-K)", .thermalConductivityMin, .thermalConductivityMax})
            End With
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies the edited grid back into the settings by position. The r counter advances once per
    ''' quantity, so r = 3 reads the fourth row added at load, which is Height. Inserting or
    ''' reordering a row in the Load handler without the same change here would put values into the
    ''' wrong fields.
    ''' </summary>
    Private Sub ApplyRangeValues()
        Dim r As Integer = 0
        ' Column 0 holds only the label and is never read back.
        Dim minIndex As Integer = 1
        Dim maxIndex As Integer = 2

        With GlbApplication.appInfo.valueRanges
            '// Flow Rate (m^3/s)
            .flowRateMin = dgvRangeValues.Item(minIndex, r).Value
            .flowRateMax = dgvRangeValues.Item(maxIndex, r).Value
            r += 1

            '// Heat In Fluid (Watt)
            .heatInFluidMin = dgvRangeValues.Item(minIndex, r).Value
            .heatInFluidMax = dgvRangeValues.Item(maxIndex, r).Value
            r += 1

            '// Heat In Solid (Watt)
            .heatInSolidMin = dgvRangeValues.Item(minIndex, r).Value
            .heatInSolidMax = dgvRangeValues.Item(maxIndex, r).Value
            r += 1

            '// Height (Meter)
            .heightMin = dgvRangeValues.Item(minIndex, r).Value
            .heightMax = dgvRangeValues.Item(maxIndex, r).Value
            r += 1

            '// Cross Section Area (m^2)
            .crossSectionAreaMin = dgvRangeValues.Item(minIndex, r).Value
            .crossSectionAreaMax = dgvRangeValues.Item(maxIndex, r).Value
            r += 1

            '// Length (Meter)
            .lengthMin = dgvRangeValues.Item(minIndex, r).Value
            .lengthMax = dgvRangeValues.Item(maxIndex, r).Value
            r += 1

            '// Loss Coefficient K
            .lossCoefficientMin = dgvRangeValues.Item(minIndex, r).Value
            .lossCoefficientMax = dgvRangeValues.Item(maxIndex, r).Value
            r += 1

            '// Mass (kg)
            .massMin = dgvRangeValues.Item(minIndex, r).Value
            .massMax = dgvRangeValues.Item(maxIndex, r).Value
            r += 1

            '// Nusselt
            .nusseltMin = dgvRangeValues.Item(minIndex, r).Value
            .nusseltMax = dgvRangeValues.Item(maxIndex, r).Value
            r += 1

            '// Perimeter (Meter)
            .perimeterMin = dgvRangeValues.Item(minIndex, r).Value
            .perimeterMax = dgvRangeValues.Item(maxIndex, r).Value
            r += 1

            '// Pressure Change (Pa)
            .pressureChangeMin = dgvRangeValues.Item(minIndex, r).Value
            .pressureChangeMax = dgvRangeValues.Item(maxIndex, r).Value
            r += 1

            '// Roughness (Meter)
            .roughnessMin = dgvRangeValues.Item(minIndex, r).Value
            .roughnessMax = dgvRangeValues.Item(maxIndex, r).Value
            r += 1

            '// Solid Area (m^2)
            .solidAreaMin = dgvRangeValues.Item(minIndex, r).Value
            .solidAreaMax = dgvRangeValues.Item(maxIndex, r).Value
            r += 1

            '// Specific Heat (J/kg-C)
            .specificHeatMin = dgvRangeValues.Item(minIndex, r).Value
            .specificHeatMax = dgvRangeValues.Item(maxIndex, r).Value
            r += 1

            '// Temperature Fluid (C)
            .temperatureFluidMin = dgvRangeValues.Item(minIndex, r).Value
            .temperatureFluidMax = dgvRangeValues.Item(maxIndex, r).Value
            r += 1

            '// Temperature Solid (C)
            .temperatureSolidMin = dgvRangeValues.Item(minIndex, r).Value
            .temperatureSolidMax = dgvRangeValues.Item(maxIndex, r).Value
            r += 1

            '// Thermal Conductivity k (W/m-K)
            .thermalConductivityMin = dgvRangeValues.Item(minIndex, r).Value
            ' This is the last row (r = 16), so r is not advanced again.
            .thermalConductivityMax = dgvRangeValues.Item(maxIndex, r).Value
        End With
    End Sub

    ''' <summary>
    ''' Apply runs three steps in order: copy the grid into the settings, save, then close. If
    ''' copying or saving throws, Close is skipped, so the form stays open while the error is
    ''' reported.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Try
            ApplyRangeValues()
            ' Saving must follow ApplyRangeValues so that the stored settings include the user's
            ' edits rather than the values loaded at startup.
            GlbApplication.SaveAppInfo()
            Me.Close()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

End Class

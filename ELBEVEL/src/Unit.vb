' Seeds and looks up the measurement-unit lists kept in the shared setup object
' GlbInterfaceSetup.iSetup.units, with one list per physical quantity. CreateDefaultUnitsIfNeeded
' fills each empty list with a unit whose factor is 1 plus common alternatives. It builds each of
' them through Unit.create_unit, which validates the name, finds the target list through
' getLstUnits and inserts the new object there. getUnit and modify_unit use the same getLstUnits
' routing, or the combined allUnits list, so every routine here assumes iSetup and its units
' object already exist.
Imports TES.GlbUtility

Public Module GlbUnit

#Region "Fields - Enums"

    ''' <summary>
    ''' Each of the 36 member names, lowercased, equals a Case label in getLstUnits, for example
    ''' Heat_Flux matches "heat_flux". A member added here without a matching Case would make
    ''' getLstUnits throw for that name.
    ''' </summary>
    Public Enum EnumUnit
        Convection
        Current
        Heat_Flux
        Length
        Resistance
        Temperature
        Velocity
        Voltage
        Power
        Density
        Conductivity
        Electrical_Resistivity
        Specific_Heat
        Electrical_Resistance
        Viscosity
        Thermal_Expansion_Coef
        Area_Therm_Resist
        Mass_Flow_Rate
        Area_Elec_Resist
        Pressure
        Area
        Force
        Heat_Per_Length
        Acceleration
        Mass
        Angular_Velocity
        Angle
        Frequency
        Heat_Capacity
        Volumetric_Flow_Rate
        Volume
        Time
        Energy
        Specific_Volume
        Energy_Per_Mass
        Heat_Capacity_Rate
        '--Keep updated in getLstUnits routine
    End Enum

#End Region

#Region "Methods"
    ''' <summary>
    ''' Walks every category list in a fixed order and creates defaults only for lists that are
    ''' still empty. A list holding even one unit is left as it is, apart from the hp correction
    ''' under power. Running it again after seeding changes nothing and does not raise the Changed
    ''' notification.
    ''' </summary>
    Public Sub CreateDefaultUnitsIfNeeded()
        ' This is set by any block that creates or corrects a unit, so iSetup.Changed is called
        ' once at the end instead of once per category.
        Dim changed As Boolean = False

        '----------------------------------------------------------
        '--Create units if they do not exist----------------------
        '----------------------------------------------------------

        If GlbInterfaceSetup.iSetup.units.lengthUnits.Count = 0 Then
            ' Meter goes in first with used = "True", so create_unit puts it at index 0. The four
            ' units that follow are appended after it in the order they are created.
            Dim m As New ELBEVEL.GlbUnit.Unit
            '--Create meter and shift it to top of the list
            m.create_unit("Meter", "length", 1.0, 0, "", "True", "")

            Dim cm As New ELBEVEL.GlbUnit.Unit
            cm.create_unit("Centimeter", "length", 0.01, 0, "", "False", "")
            Dim mm As New ELBEVEL.GlbUnit.Unit
            mm.create_unit("Millimeter", "length", 0.001, 0, "", "False", "")
            Dim inch As New ELBEVEL.GlbUnit.Unit
            ' Factors convert to the category's factor-1 unit, here the meter: 2 inches × 0.0254 =
            ' 0.0508 m, and 3 feet × 0.3048 = 0.9144 m.
            inch.create_unit("Inch", "length", 0.0254, 0, "", "False", "")
            Dim foot As New ELBEVEL.GlbUnit.Unit
            foot.create_unit("Foot", "length", 0.3048, 0, "", "False", "")

            changed = True
        End If

        ' Each later block follows the same pattern: test whether the list is empty, create its
        ' defaults with create_unit, then set changed.
        If GlbInterfaceSetup.iSetup.units.convectionUnits.Count = 0 Then
            Dim w_per_m2_C As New ELBEVEL.GlbUnit.Unit
            w_per_m2_C.create_unit("W_per_m2_C", "convection", 1.0, 0, "", "True", "W/(m^2 C)")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.currentUnits.Count = 0 Then
            Dim amp As New ELBEVEL.GlbUnit.Unit
            amp.create_unit("Ampere", "current", 1, 0, "", "True", "")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.powerUnits.Count = 0 Then
            Dim watt As New ELBEVEL.GlbUnit.Unit
            watt.create_unit("Watt", "power", 1, 0, "", "True", "")
            Dim kwatt As New ELBEVEL.GlbUnit.Unit
            kwatt.create_unit("kWatt", "power", 1000, 0, "", "False", "")
            Dim hp As New ELBEVEL.GlbUnit.Unit
            ' The factor is passed as a Double literal but stored in a Single field, which holds
            ' about seven significant digits. The stored value is therefore about 745.7 W per
            ' horsepower.
            hp.create_unit("hp", "power", 745.69987158227, 0, "Mechanical/Imperial Horsepower", "False", "")
            Dim BTU_min As New ELBEVEL.GlbUnit.Unit
            BTU_min.create_unit("BTU_per_min", "power", 17.584265, 0, "BTU(IT)/minute", "False", "BTU/min")
            '-- 17.584265 W/Btu/min from SI Units for Constants for Power Unit Conversions
            'For reference: Btu/min=17.58224894466658432001759223
            changed = True
        Else
            ' When the power list already has entries, an existing hp unit is checked instead. Any
            ' multiplier below 1 is overwritten with the watts-per-horsepower value and counted as
            ' a change, so the next save keeps it.
            If Util.ObjectExistsInList("hp", GlbInterfaceSetup.iSetup.units.powerUnits) Then
                'Correct hp units
                Dim u As ELBEVEL.GlbUnit.Unit = CType(Util.getObjectFromList("hp", GlbInterfaceSetup.iSetup.units.powerUnits), ELBEVEL.GlbUnit.Unit)
                ' This threshold leaves any hp multiplier of 1 or more untouched, including one a
                ' user edited.
                If u.conversionMult < 1 Then
                    u.conversionMult = 745.69987158227
                    changed = True
                End If
            End If

        End If

        If GlbInterfaceSetup.iSetup.units.heatFluxUnits.Count = 0 Then
            Dim wattperm2 As New ELBEVEL.GlbUnit.Unit
            wattperm2.create_unit("W_per_m2", "heat_flux", 1, 0, "", "True", "W/m^2")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.resistanceUnits.Count = 0 Then
            Dim crperW As New ELBEVEL.GlbUnit.Unit
            crperW.create_unit("C_per_W", "resistance", 1, 0, "", "True", "C/W")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.temperatureUnits.Count = 0 Then
            Dim c As New ELBEVEL.GlbUnit.Unit
            c.create_unit("Celsius", "temperature", 1, 0, "", "True", "")
            Dim f As New ELBEVEL.GlbUnit.Unit
            ' The pair fits base = value × conversionMult + conversionConst, with Celsius as the
            ' base. For example, 212 × 5/9 = 117.78, and 117.78 − 17.78 = 100 °C.
            f.create_unit("Fahrenheit", "temperature", 5.0 / 9.0, -5.0 / 9.0 * 32, "", "False", "")
            Dim k As New ELBEVEL.GlbUnit.Unit
            ' With the same form, 373.15 × 1 − 273.15 gives 100 °C. Kelvin differs from Celsius
            ' only by the constant term.
            k.create_unit("Kelvin", "temperature", 1, -273.15, "", "False", "")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.velocityUnits.Count = 0 Then
            Dim m_per_s As New ELBEVEL.GlbUnit.Unit
            m_per_s.create_unit("m_per_s", "velocity", 1.0, 0, "", "True", "m/s")
            Dim mph As New ELBEVEL.GlbUnit.Unit
            ' Velocity factors are in m/s per unit, stored to two or three significant digits: 60
            ' mph × 0.45 = 27 m/s.
            mph.create_unit("mph", "velocity", 0.45, 0, "", "False", "")
            Dim kmphr As New ELBEVEL.GlbUnit.Unit
            kmphr.create_unit("km_per_h", "velocity", 0.278, 0, "", "False", "km/h")
            Dim fts As New ELBEVEL.GlbUnit.Unit
            fts.create_unit("ft_per_s", "velocity", 0.305, 0, "", "False", "ft/s")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.voltageUnits.Count = 0 Then
            Dim v As New ELBEVEL.GlbUnit.Unit
            v.create_unit("Volt", "voltage", 1, 0, "", "True", "")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.densityUnits.Count = 0 Then
            Dim kg_per_m3 As New ELBEVEL.GlbUnit.Unit
            kg_per_m3.create_unit("kg_per_m3", "density", 1, 0, "", "True", "kg/m^3")
            Dim g_per_cm3 As New ELBEVEL.GlbUnit.Unit
            ' One g/cm³ is 0.001 kg in 1e-6 m³, which gives the factor of 1000 kg/m³.
            g_per_cm3.create_unit("g_per_cm3", "density", 1000, 0, "", "False", "g/cm^3")
            Dim lb_per_in3 As New ELBEVEL.GlbUnit.Unit
            lb_per_in3.create_unit("lb_per_in3", "density", 27679.904, 0, "", "False", "lb/in^3")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.conductivityUnits.Count = 0 Then
            Dim W_per_m_K As New ELBEVEL.GlbUnit.Unit
            W_per_m_K.create_unit("W_per_m_K", "conductivity", 1, 0, "", "True", "W/m-K")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.electricalResistivityUnits.Count = 0 Then
            Dim ohm_m As New ELBEVEL.GlbUnit.Unit
            ohm_m.create_unit("ohm_m", "electrical_resistivity", 1, 0, "", "True", "ohm-m")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.specificHeatUnits.Count = 0 Then
            Dim j_per_kg_degC As New ELBEVEL.GlbUnit.Unit
            j_per_kg_degC.create_unit("J_per_kg_C", "specific_heat", 1, 0, "", "True", "J/kg-C")
            '--2010-02-08
            '1.163416 kJ/m3-C = 7.49 Btu/ft3-F (BTU(IT)/lbR/lb)
            'Btu_per_lb_F = 1.163416/7.49*1000*raw_kJ_per_m3_C_to_SI
            Dim btu_per_lb_F As New ELBEVEL.GlbUnit.Unit
            ' This is the value the surrounding existing comments describe. It converts 1
            ' Btu/(lb·F) to 4186.8 J/(kg·C).
            btu_per_lb_F.create_unit("Btu_per_lb_F", "specific_heat", 4186.8, 0, "BTU(IT)/lb-Force", "False", "Btu/(lb-F)")
            '--Originally from SI Units for Constants for Specific Heat Unit Conversions
            'Btu_per_lb_F = 4186.8
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.electricalResistanceUnits.Count = 0 Then
            Dim ohm As New ELBEVEL.GlbUnit.Unit
            ohm.create_unit("ohm", "electrical_resistance", 1, 0, "", "True", "")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.viscosityUnits.Count = 0 Then
            Dim N_s_per_m2 As New ELBEVEL.GlbUnit.Unit
            N_s_per_m2.create_unit("N_s_per_m2", "viscosity", 1, 0, "N-s/m^2 or Pa-s", "True", "N-s/m^2")
            Dim pois As New ELBEVEL.GlbUnit.Unit
            pois.create_unit("poise", "viscosity", 0.1, 0, "", "False", "")
            Dim cpois As New ELBEVEL.GlbUnit.Unit
            cpois.create_unit("centipoise", "viscosity", 0.001, 0, "", "False", "")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.thermalExpansionCoefUnits.Count = 0 Then
            Dim per_K As New ELBEVEL.GlbUnit.Unit
            per_K.create_unit("per_K", "thermal_expansion_coef", 1, 0, "", "True", "1/K")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.massFlowRateUnits.Count = 0 Then
            Dim kg_per_s As New ELBEVEL.GlbUnit.Unit
            kg_per_s.create_unit("kg_per_s", "mass_flow_rate", 1, 0, "", "True", "kg/s")
            Dim kg_per_min As New ELBEVEL.GlbUnit.Unit
            ' One kg/min is 1/60 ≈ 0.016667 kg/s, and the next line's kg/hr is 1/3600 ≈ 0.00027778
            ' kg/s.
            kg_per_min.create_unit("kg_per_min", "mass_flow_rate", 1 / 60.0, 0, "", "False", "kg/min")
            Dim kg_per_hr As New ELBEVEL.GlbUnit.Unit
            kg_per_hr.create_unit("kg_per_hr", "mass_flow_rate", 1 / 60.0 / 60.0, 0, "", "False", "kg/hr")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.volumetricFlowRateUnits.Count = 0 Then
            Dim GPM As New ELBEVEL.GlbUnit.Unit
            ' GPM is created with used = "True" and m3_per_s with "False". GPM therefore sits at
            ' index 0 of this list even though m3_per_s is the one with factor 1.
            GPM.create_unit("GPM", "volumetric_flow_rate", 6.30902E-05, 0, "US gallons/minute", "True", "")
            Dim m3_per_s As New ELBEVEL.GlbUnit.Unit
            m3_per_s.create_unit("m3_per_s", "volumetric_flow_rate", 1, 0, "", "False", "m^3/s")
            Dim l_per_min As New ELBEVEL.GlbUnit.Unit
            ' 1 L/min = 0.001 m³ / 60 s ≈ 1.6667e-5 m³/s, which is the value produced by 1 /
            ' 1000.0 / 60.0.
            l_per_min.create_unit("liter_per_min", "volumetric_flow_rate", 1 / 1000.0 / 60.0, 0, "", "False", "L/min")
            Dim CFM As New ELBEVEL.GlbUnit.Unit
            CFM.create_unit("CFM", "volumetric_flow_rate", 0.00047194745, 0, "cubic feet per minute", "False", "")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.areaThermResistUnits.Count = 0 Then
            Dim area_therm_resist As New ELBEVEL.GlbUnit.Unit
            area_therm_resist.create_unit("m2_C_per_W", "area_therm_resist", 1, 0, "", "True", "m^2 C/W")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.areaElecResistUnits.Count = 0 Then
            Dim area_elec_resist As New ELBEVEL.GlbUnit.Unit
            area_elec_resist.create_unit("m2_ohm", "area_elec_resist", 1, 0, "", "True", "m^2 ohm")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.pressureUnits.Count = 0 Then
            Dim pascal As New ELBEVEL.GlbUnit.Unit
            ' Pressure factors are pascals per unit: 2 bar × 100000 = 200000 Pa, and 14.7 psi ×
            ' 6894.7573 ≈ 101352 Pa.
            pascal.create_unit("Pa", "pressure", 1, 0, "Pascal or Newton per square meter", "True", "")
            Dim kPa As New ELBEVEL.GlbUnit.Unit
            kPa.create_unit("kPa", "pressure", 1000, 0, "Kilo Pascal", "False", "")
            Dim mPa As New ELBEVEL.GlbUnit.Unit
            mPa.create_unit("MPa", "pressure", 1000000, 0, "Mega Pascal", "False", "")
            Dim bar As New ELBEVEL.GlbUnit.Unit
            bar.create_unit("bar", "pressure", 100000, 0, "", "False", "")
            Dim ATM As New ELBEVEL.GlbUnit.Unit
            ATM.create_unit("atm", "pressure", 101325, 0, "", "False", "")
            Dim psi As New ELBEVEL.GlbUnit.Unit
            psi.create_unit("psi", "pressure", 6894.7573, 0, "", "False", "")
            Dim mmHg As New ELBEVEL.GlbUnit.Unit
            mmHg.create_unit("torr", "pressure", 133.32237, 0, "torr/mm of mercury", "False", "")
            Dim in_H20 As New ELBEVEL.GlbUnit.Unit
            in_H20.create_unit("in_water", "pressure", 249.08891, 0, "inches of water", "False", "inch of water")
            Dim in_HG As New ELBEVEL.GlbUnit.Unit
            in_HG.create_unit("in_mercury", "pressure", 3386.3887, 0, "inches of mercury", "False", "inch of mercury")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.forceUnits.Count = 0 Then
            Dim N As New ELBEVEL.GlbUnit.Unit
            N.create_unit("N", "force", 1, 0, "", "True", "")
            Dim lbf As New ELBEVEL.GlbUnit.Unit
            lbf.create_unit("lb_force", "force", 4.44822, 0, "", "False", "lb-force")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.areaUnits.Count = 0 Then
            Dim m2 As New ELBEVEL.GlbUnit.Unit
            m2.create_unit("m2", "area", 1, 0, "", "True", "m^2")
            Dim ft2 As New ELBEVEL.GlbUnit.Unit
            ft2.create_unit("ft2", "area", 0.0929, 0, "", "False", "ft^2")
            Dim in2 As New ELBEVEL.GlbUnit.Unit
            in2.create_unit("in2", "area", 0.00064516, 0, "", "False", "in^2")
            Dim cm2 As New ELBEVEL.GlbUnit.Unit
            cm2.create_unit("cm2", "area", 1 / 10000.0, 0, "", "False", "cm^2")
            Dim mm2 As New ELBEVEL.GlbUnit.Unit
            ' 1 mm² = 1e-6 m², which is what 1 / 10000.0 / 100.0 evaluates to.
            mm2.create_unit("mm2", "area", 1 / 10000.0 / 100.0, 0, "", "False", "mm^2")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.heatPerLengthUnits.Count = 0 Then
            Dim heatPerLen As New ELBEVEL.GlbUnit.Unit
            heatPerLen.create_unit("W_per_m", "heat_per_length", 1, 0, "", "True", "W/m")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.accelerationUnits.Count = 0 Then
            Dim accel As New ELBEVEL.GlbUnit.Unit
            accel.create_unit("m_per_s2", "acceleration", 1, 0, "", "True", "m/s^2")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.massUnits.Count = 0 Then
            Dim kg As New ELBEVEL.GlbUnit.Unit
            kg.create_unit("kg", "mass", 1, 0, "kilograms", "True", "")
            Dim g As New ELBEVEL.GlbUnit.Unit
            g.create_unit("g", "mass", 1 / 1000.0, 0, "grams", "False", "")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.angularVelocityUnits.Count = 0 Then
            Dim rad_per_s As New ELBEVEL.GlbUnit.Unit
            rad_per_s.create_unit("rad_per_s", "angular_velocity", 1, 0, "radians per second", "True", "rad/s")
            Dim rpm As New ELBEVEL.GlbUnit.Unit
            ' One revolution per minute is 2π/60 ≈ 0.10472 rad/s, so 60 rpm × 0.10471976 ≈ 6.283
            ' rad/s.
            rpm.create_unit("rpm", "angular_velocity", 0.10471976, 0, "revolutions per minute", "False", "")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.angleUnits.Count = 0 Then
            Dim Radians As New ELBEVEL.GlbUnit.Unit
            Radians.create_unit("radians", "angle", 1, 0, "radians", "True", "")
            Dim Degrees As New ELBEVEL.GlbUnit.Unit
            ' Degrees are also created with used = "True". Being inserted at index 0 after
            ' radians, degrees ends up first in the angle list and radians second. 180 ×
            ' 0.017453292 ≈ 3.14159 rad.
            Degrees.create_unit("degrees", "angle", 0.017453292, 0, "degrees", "True", "")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.frequencyUnits.Count = 0 Then
            Dim Hz As New ELBEVEL.GlbUnit.Unit
            Hz.create_unit("Hz", "frequency", 1, 0, "", "True", "")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.heatCapacityUnits.Count = 0 Then
            Dim J_per_C As New ELBEVEL.GlbUnit.Unit
            J_per_C.create_unit("J_per_C", "heat_capacity", 1, 0, "", "True", "J/C")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.volumeUnits.Count = 0 Then
            Dim m3 As New ELBEVEL.GlbUnit.Unit
            m3.create_unit("m3", "volume", 1, 0, "", "True", "m^3")
            Dim liter As New ELBEVEL.GlbUnit.Unit
            liter.create_unit("liter", "volume", 1 / 1000.0, 0, "", "False", "")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.timeUnits.Count = 0 Then
            Dim sec As New ELBEVEL.GlbUnit.Unit
            sec.create_unit("seconds", "time", 1.0, 0, "", "True", "")
            Dim ms As New ELBEVEL.GlbUnit.Unit
            ms.create_unit("ms", "time", 0.001, 0, "", "False", "")
            Dim min As New ELBEVEL.GlbUnit.Unit
            min.create_unit("minutes", "time", 60, 0, "", "False", "")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.energyUnits.Count = 0 Then
            Dim Joule As New ELBEVEL.GlbUnit.Unit
            Joule.create_unit("Joule", "energy", 1.0, 0, "", "True", "")
            Dim kJ As New ELBEVEL.GlbUnit.Unit
            kJ.create_unit("kJ", "energy", 1000, 0, "", "False", "")
            Dim erg As New ELBEVEL.GlbUnit.Unit
            ' 1 erg is 1e-7 J. Like all factors here, it is stored in a Single, which covers this
            ' magnitude.
            erg.create_unit("erg", "energy", 0.0000001, 0, "", "False", "")
            Dim btu As New ELBEVEL.GlbUnit.Unit
            btu.create_unit("Btu", "energy", 1055.0559, 0, "", "False", "")
            Dim cal As New ELBEVEL.GlbUnit.Unit
            cal.create_unit("calorie", "energy", 4.1868, 0, "", "False", "")
            Dim ftlbf As New ELBEVEL.GlbUnit.Unit
            ftlbf.create_unit("foot_pound", "energy", 1.3558179, 0, "", "False", "foot pound")
            Dim kwh As New ELBEVEL.GlbUnit.Unit
            ' One kilowatt hour is 1000 W × 3600 s = 3.6e6 J.
            kwh.create_unit("kilowatt_hour", "energy", 3600000.0, 0, "", "False", "kilowatt hour")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.specificVolumeUnits.Count = 0 Then
            Dim m3_kg As New ELBEVEL.GlbUnit.Unit
            m3_kg.create_unit("m3_per_kg", "specific_volume", 1.0, 0, "", "True", "m^3/kg")
            Dim cm3_g As New ELBEVEL.GlbUnit.Unit
            ' 1 cm³/g = 1e-6 m³ / 0.001 kg = 0.001 m³/kg.
            cm3_g.create_unit("cm3_per_g", "specific_volume", 1 / 1000.0, 0, "", "False", "cm^3/g")
            Dim liter As New ELBEVEL.GlbUnit.Unit
            ' 1 L/g = 0.001 m³ / 0.001 kg = 1 m³/kg. That is why this unit and m3_per_kg share a
            ' factor of 1 while keeping different names and displays.
            liter.create_unit("liter_per_g", "specific_volume", 1.0, 0, "", "False", "l/g")
            Dim ft3_lb As New ELBEVEL.GlbUnit.Unit
            ft3_lb.create_unit("ft3_per_lb", "specific_volume", 0.06242782, 0, "", "False", "ft^3/lb")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.energyPerMassUnits.Count = 0 Then
            Dim J_kg As New ELBEVEL.GlbUnit.Unit
            J_kg.create_unit("J_per_kg", "energy_per_mass", 1.0, 0, "", "True", "J/kg")
            Dim J_g As New ELBEVEL.GlbUnit.Unit
            J_g.create_unit("J_per_g", "energy_per_mass", 1000, 0, "", "False", "J/g")
            Dim cal_g As New ELBEVEL.GlbUnit.Unit
            ' A calorie per gram is 4.1868 J / 0.001 kg = 4186.8 J/kg.
            cal_g.create_unit("cal_per_g", "energy_per_mass", 4186.8, 0, "", "False", "cal/g")
            Dim btu_lb As New ELBEVEL.GlbUnit.Unit
            btu_lb.create_unit("Btu_per_lb", "energy_per_mass", 2326, 0, "", "False", "Btu/lb")
            changed = True
        End If

        If GlbInterfaceSetup.iSetup.units.heatCapacityRateUnits.Count = 0 Then
            Dim J_C1 As New ELBEVEL.GlbUnit.Unit
            J_C1.create_unit("W_per_C", "heat_capacity_rate", 1.0, 0, "", "True", "W/C")
            changed = True
        End If

        '************************************
        '--SAVE---------------------------
        '************************************

        If changed Then
            ' This call is reached only when at least one unit was created or the hp multiplier
            ' was reset.
            GlbInterfaceSetup.iSetup.Changed()
        End If


    End Sub

#End Region

#Region "Structures"

    ''' <summary>
    ''' Holds one unit definition as plain public fields. create_unit both fills an instance and
    ''' places it in its category list, so creating an instance with New alone does not register it
    ''' anywhere.
    ''' </summary>
    <Serializable()> Public Class Unit
#Region "Fields"

        Public name As String
        ''' <summary>
        ''' The category string as passed to create_unit, for example "length". It is routed
        ''' case-insensitively by getLstUnits.
        ''' </summary>
        Public type As String
        ''' <summary>
        ''' The multiplier to the category's factor-1 unit. Single precision keeps about seven
        ''' significant digits of each factor.
        ''' </summary>
        Public conversionMult As Single
        ''' <summary>
        ''' An additive term applied with conversionMult. It is nonzero only for the Fahrenheit and
        ''' Kelvin defaults.
        ''' </summary>
        Public conversionConst As Single
        Public comment As String
        ''' <summary>
        ''' When non-empty, this is the text ToString returns instead of name, for example "W/(m^2
        ''' C)".
        ''' </summary>
        Public display As String

#End Region

#Region "Methods"

        ''' <summary>
        ''' Rejects an empty name, a leading digit, and any of the characters / - * + space ( ) [ ].
        ''' Underscores and other characters pass, so "W_per_m2_C" is accepted and "W/m^2" is not.
        ''' </summary>
        Public Shared Function isValid(ByVal name As String) As Boolean
            If name = "" Then Return False
            ' This is reached only for a non-empty name, so Chars(0) always has a character to
            ' read.
            If Char.IsDigit(name.Chars(0)) Then Return False
            If name.Contains("/") Then Return False
            If name.Contains("-") Then Return False
            If name.Contains("*") Then Return False
            If name.Contains("+") Then Return False
            If name.Contains(" ") Then Return False
            If name.Contains("(") Then Return False
            If name.Contains(")") Then Return False
            If name.Contains("[") Then Return False
            If name.Contains("]") Then Return False
            Return True
        End Function

        ''' <summary>
        ''' Validates before touching any list. An invalid name, a used_ string that cannot convert
        ''' to Boolean, or a duplicate name throws before anything is inserted, leaving the list and
        ''' this object unchanged.
        ''' </summary>
        Public Sub create_unit(ByVal name_ As String, ByVal typeName_ As String, ByVal conversionMult_ As Single, ByVal conversionConst_ As Single, ByVal comment_ As String, ByVal used_ As String, ByVal display_ As String)

            '----------------------------------------------------------
            '--Create new, unique unit if one with the same name does
            '--not already exist. Insert in string array lstUnits.
            '--If used = "True", insert in the first position.
            '----------------------------------------------------------

            If Not (isValid(name_)) Then Throw New System.Exception("Name <" & name_ & "> is not valid. Names cannot have math symbols, spaces, start with digits, etc.")

            ' used_ is a string, so CType parses it. The defaults pass "True" or "False"; text
            ' that cannot be read as a Boolean raises an InvalidCastException here.
            Dim bUsed As Boolean = CType(used_, Boolean)

            Dim lstUnits As List(Of GlbUnit.Unit) = Nothing

            '-get list and initialize lstUnits
            '-make sure that OBJECT does not exist
            '-then create the object
            lstUnits = getLstUnits(typeName_)

            ' The duplicate check looks only inside this unit's own category list. Two categories
            ' may still each hold a unit with the same name.
            If Util.ObjectExistsInList(name_, lstUnits) Then
                Throw New System.Exception("Unit " & name_ & " already exists")
            End If

            '-insert in list
            If bUsed = True Then
                '--frequently used
                lstUnits.Insert(0, Me)
            Else
                ' Non-used units keep their creation order at the end, while used units are pushed
                ' to the front. The last "True" unit created in a category therefore ends up at
                ' index 0.
                lstUnits.Add(Me)
            End If

            'Base name, type, conversionMult, conversionConst, comment, display
            name = name_
            ' The fields are filled after the insert. The list holds this same object, so these
            ' values are what later lookups in that list see.
            type = typeName_
            conversionMult = conversionMult_
            conversionConst = conversionConst_
            comment = comment_
            display = display_

        End Sub

        ''' <summary>
        ''' Finds the unit named name in typeName's list and overwrites its name, factors, comment
        ''' and display. The type field and its list are left as they are, so a unit never moves
        ''' between categories here, and iSetup.Changed is not called.
        ''' </summary>
        Public Sub modify_unit(ByVal name As String, ByVal newName As String, ByVal typeName As String, ByVal conversionMult_ As Single, ByVal conversionConst_ As Single, ByVal comment_ As String, ByVal display_ As String)
            '----------------------------------------------------------
            '--Modify existing unit if one with the same name does
            '--already exist.
            '----------------------------------------------------------

            '-get list and initialize lstUnits
            '-make sure that new NAME does not exist
            '-then modify values

            Dim lstUnits As List(Of GlbUnit.Unit) = Unit.getLstUnits(typeName)
            ' The result is cast directly with CType and then written to. The name must therefore
            ' match an entry in this category's list for the assignments below to have a target.
            Dim unit_obj As ELBEVEL.GlbUnit.Unit = CType(Util.getObjectFromList(name, lstUnits), ELBEVEL.GlbUnit.Unit)

            '--only check the new name if it differs
            If Not (newName.ToLower = name.ToLower) Then
                '-new name exists
                If Not (newName = "") Then
                    If Util.ObjectExistsInList(newName, lstUnits) Then
                        Throw New System.Exception("Unit named < " & newName & " > already exists")
                    End If
                End If
            End If


            ' The duplicate check above runs only when newName differs from name ignoring case and
            ' is not empty. "meter" renamed to "Meter" is stored without a check, and an empty
            ' newName is stored as given.
            unit_obj.name = newName
            unit_obj.conversionMult = conversionMult_
            unit_obj.conversionConst = conversionConst_
            unit_obj.comment = comment_
            unit_obj.display = display_

        End Sub

        ''' <summary>
        ''' Maps a category string to its list in iSetup.units, ignoring case. create_unit inserts
        ''' directly into the list returned here.
        ''' </summary>
        Public Shared Function getLstUnits(ByVal typeName As String) As List(Of GlbUnit.Unit)
            Dim lstUnits As List(Of GlbUnit.Unit) = Nothing

            '-Note, for Sample variables use "String" as typeName

            Select Case typeName.ToLower()
                Case "convection"
                    lstUnits = GlbInterfaceSetup.iSetup.units.convectionUnits
                Case "current"
                    lstUnits = GlbInterfaceSetup.iSetup.units.currentUnits
                Case "power"
                    lstUnits = GlbInterfaceSetup.iSetup.units.powerUnits
                Case "heat_flux"
                    lstUnits = GlbInterfaceSetup.iSetup.units.heatFluxUnits
                Case "length"
                    lstUnits = GlbInterfaceSetup.iSetup.units.lengthUnits
                Case "resistance"
                    lstUnits = GlbInterfaceSetup.iSetup.units.resistanceUnits
                Case "temperature"
                    lstUnits = GlbInterfaceSetup.iSetup.units.temperatureUnits
                Case "velocity"
                    lstUnits = GlbInterfaceSetup.iSetup.units.velocityUnits
                Case "voltage"
                    lstUnits = GlbInterfaceSetup.iSetup.units.voltageUnits
                ' "thermal_conductivity" is accepted as a second spelling and routes to the same
                ' list as "conductivity".
                Case "conductivity", "thermal_conductivity"
                    lstUnits = GlbInterfaceSetup.iSetup.units.conductivityUnits
                Case "electrical_resistivity"
                    lstUnits = GlbInterfaceSetup.iSetup.units.electricalResistivityUnits
                Case "density"
                    lstUnits = GlbInterfaceSetup.iSetup.units.densityUnits
                Case "specific_heat"
                    lstUnits = GlbInterfaceSetup.iSetup.units.specificHeatUnits
                Case "electrical_resistance"
                    lstUnits = GlbInterfaceSetup.iSetup.units.electricalResistanceUnits
                Case "viscosity"
                    lstUnits = GlbInterfaceSetup.iSetup.units.viscosityUnits
                Case "thermal_expansion_coef"
                    lstUnits = GlbInterfaceSetup.iSetup.units.thermalExpansionCoefUnits
                Case "mass_flow_rate"
                    lstUnits = GlbInterfaceSetup.iSetup.units.massFlowRateUnits
                Case "area_therm_resist"
                    lstUnits = GlbInterfaceSetup.iSetup.units.areaThermResistUnits
                Case "area_elec_resist"
                    lstUnits = GlbInterfaceSetup.iSetup.units.areaElecResistUnits
                Case "pressure"
                    lstUnits = GlbInterfaceSetup.iSetup.units.pressureUnits
                Case "force"
                    lstUnits = GlbInterfaceSetup.iSetup.units.forceUnits
                Case "area"
                    lstUnits = GlbInterfaceSetup.iSetup.units.areaUnits
                Case "heat_per_length"
                    lstUnits = GlbInterfaceSetup.iSetup.units.heatPerLengthUnits
                Case "acceleration"
                    lstUnits = GlbInterfaceSetup.iSetup.units.accelerationUnits
                Case "mass"
                    lstUnits = GlbInterfaceSetup.iSetup.units.massUnits
                Case "angular_velocity"
                    lstUnits = GlbInterfaceSetup.iSetup.units.angularVelocityUnits
                Case "angle"
                    lstUnits = GlbInterfaceSetup.iSetup.units.angleUnits
                Case "frequency"
                    lstUnits = GlbInterfaceSetup.iSetup.units.frequencyUnits
                Case "heat_capacity"
                    lstUnits = GlbInterfaceSetup.iSetup.units.heatCapacityUnits
                Case "volumetric_flow_rate"
                    lstUnits = GlbInterfaceSetup.iSetup.units.volumetricFlowRateUnits
                Case "volume"
                    lstUnits = GlbInterfaceSetup.iSetup.units.volumeUnits
                Case "time"
                    lstUnits = GlbInterfaceSetup.iSetup.units.timeUnits
                Case "energy"
                    lstUnits = GlbInterfaceSetup.iSetup.units.energyUnits
                Case "specific_volume"
                    lstUnits = GlbInterfaceSetup.iSetup.units.specificVolumeUnits
                Case "energy_per_mass"
                    lstUnits = GlbInterfaceSetup.iSetup.units.energyPerMassUnits
                Case "heat_capacity_rate"
                    lstUnits = GlbInterfaceSetup.iSetup.units.heatCapacityRateUnits

                ' These three type names are valid but have no list, so the function returns
                ' Nothing for them. Callers that add to or search the result need one of the named
                ' categories above.
                Case "[unitless]", "", "string"
                    '-do nothing
                Case Else
                    ' Any other spelling throws, which includes the space-separated forms of names
                    ' such as "heat flux".
                    Throw New System.Exception("Case for " & typeName & " does not exist in getLstUnits routine")
            End Select

            Return lstUnits


        End Function

        ''' <summary>
        ''' Searches only the named category's list. The same unit name can therefore resolve
        ''' differently depending on strUnitType_.
        ''' </summary>
        Public Shared Function getUnit(ByVal strUnit_ As String, ByVal strUnitType_ As String) As GlbUnit.Unit
            '--Overloaded function
            Dim unit As GlbUnit.Unit = Nothing
            Dim lstUnits As List(Of GlbUnit.Unit) = getLstUnits(strUnitType_)
            unit = CType(Util.getObjectFromList(strUnit_, lstUnits), ELBEVEL.GlbUnit.Unit)
            Return unit
        End Function

        ''' <summary>
        ''' Searches the combined allUnits list across all categories. That list is built by
        ''' setAllUnits only while it is still Nothing; create_unit and modify_unit do not update
        ''' it.
        ''' </summary>
        Public Shared Function getUnit(ByVal strUnit_ As String) As GlbUnit.Unit
            '--Finds unit by name--

            If GlbInterfaceSetup.iSetup.units.allUnits Is Nothing Then GlbInterfaceSetup.iSetup.units.setAllUnits()
            ' Whatever getObjectFromList returns for a missing name is passed straight through the
            ' cast to the caller.
            Return CType(Util.getObjectFromList(strUnit_, GlbInterfaceSetup.iSetup.units.allUnits), ELBEVEL.GlbUnit.Unit)

        End Function

        ''' <summary>
        ''' Returns display when it is set and name otherwise, so Meter shows as "Meter" and
        ''' W_per_m2 as "W/m^2". VB treats a Nothing string as equal to "", so a Nothing display
        ''' also falls back to name.
        ''' </summary>
        Public Overrides Function ToString() As String
            If display <> "" Then
                Return display
            Else
                Return name
            End If
        End Function

#End Region

    End Class

#End Region

End Module

''' <summary>
''' Declares the property names for each kind of part and builds complete part definitions from
''' them. Each class derived from GlbParts.PartType holds string constants and a Properties() list
''' of those names. BaseTypeCreator's shared Create_ methods assemble a GlbParts.DynaPartType:
''' ports, form controls, solver props, user props and a graphic, in that general sequence, and most
''' then save it to the given path. The module-level helpers add a property to all three lists at
''' once, or change the unit of a prop that already exists. Because those unit helpers look props up
''' by name, a prop must be added before its unit is set. Names are matched as exact strings, so the
''' constants and the literals in the creators must stay identical.
''' </summary>
Public Module PartTypes

#Region " NON CLASS SUPPORT ROUTINES "

    ''' <summary>
    ''' Returns a new array holding every element of str1 followed by every element of str2.
    ''' Example: str1 = {"a","b","c"} and str2 = {"d","e"} give {"a","b","c","d","e"}. Either
    ''' argument being Nothing throws on its Length.
    ''' </summary>
    Private Function Concat2StringArrays(ByVal str1() As String, ByVal str2() As String) As String()
        ' Adds String Array str2 onto the end of String Array Str1
        Dim idx As Integer
        ' The old length is saved before the ReDim because it is the index where str2's first
        ' element goes.
        idx = str1.Length
        ' ReDim Preserve allocates a new array and assigns it only to the local str1, so the
        ' caller's array keeps its old length; callers must use the return value. Example: lengths
        ' 3 and 2 give an upper bound of 2 + 3 - 1 = 4.
        ReDim Preserve str1(0 To str2.Length + str1.Length - 1)
        ' ConstrainedCopy either copies everything or leaves the destination unchanged. An empty
        ' str2 copies nothing and returns str1 at its original length.
        Array.ConstrainedCopy(str2, 0, str1, idx, str2.Length)
        ' Trace with str1 = {"a","b","c"} and str2 = {"d","e"}: idx is 3, the ReDim leaves a,b,c
        ' followed by two Nothing slots, and the copy fills indexes 3 and 4 with d and e before
        ' this line returns the five-element array.
        Return str1
    End Function

    ''' <summary>
    ''' Changes the unit type and unit of a user property that already exists. It finds the property
    ''' by name, so call it only after that property has been added to dpt.userProps.
    ''' </summary>
    Public Sub setUpropUnit(ByVal dpt As GlbParts.DynaPartType, _
                            ByVal propName_ As String, ByVal unit_type_ As String, _
                            ByVal unit_ As String)
        ' The lookup is by the exact property name string. The name must match the one used when
        ' the property was added.
        Dim uprop As GlbParts.UserProp = GlbUtility.Util.getUPropFromList(propName_, dpt.userProps)
        ' The unit type is written before the unit lookup below. If GlbUnit.Unit.getUnit throws,
        ' the prop is left holding the new type with its old unit.
        uprop.unitType = unit_type_
        ' Only the resolved unit object is stored. The unit_ string is not kept, so it must be a
        ' name GlbUnit.Unit.getUnit recognises.
        uprop.unitUsed = GlbUnit.Unit.getUnit(unit_)

    End Sub

    ''' <summary>
    ''' Sets the unit of a solver property that already exists, found by name. Creators that build
    ''' solver props in a loop with blank units call this after the loop to fill in the units.
    ''' </summary>
    Public Sub setSpropUnit(ByVal dpt As GlbParts.DynaPartType, _
                            ByVal propName_ As String, ByVal unit_ As String)
        ' Any name passed here must be in the list the solver props were built from, for example
        ' the part class's Properties().
        Dim sprop As GlbParts.SolverProp = _
                    GlbUtility.Util.getSPropFromList(propName_, dpt.solverProps)
        ' Unlike setUpropUnit, no unit-type field is touched here; only the resolved unit object
        ' changes. For example, Create_Resistance passes "Resistance" and "C_per_W" once its loop
        ' has created that prop with a blank unit.
        sprop.unitUsed = GlbUnit.Unit.getUnit(unit_)
    End Sub

    ''' <summary>
    ''' Adds one property to all three lists in a single step: a form control, a solver prop and a
    ''' user prop, all under the same name. This keeps the property form, the solver list and the
    ''' user list aligned for the TC part creators.
    ''' </summary>
    Public Sub AddPctlSpropAndUprop(ByVal dpt As GlbParts.DynaPartType, _
                                    ByVal propName As String, _
                                    ByVal propLabel As String, _
                                    ByVal ctlType As GlbForms.ControlType, _
                                    ByVal unitType_ As String, _
                                    ByVal unit_ As String, _
                                    ByVal defaultValue As String, _
                                    Optional ByVal isOptional_ As Boolean = False, _
                                    Optional ByVal uncheckedValue_ As String = "")
        ' isOptional_ and uncheckedValue_ apply only to the form control. The solver and user
        ' entries do not get them.
        dpt.adsimForm.partControls.Add(New GlbForms.PartControl(ctlType, propName, _
                       propLabel, isOptional_, uncheckedValue_))
        ' The property name is passed as the second argument, as the hand-written solver lists do.
        ' unit_ is given to both the solver prop and the user prop, so the two always start in the
        ' same unit.
        dpt.solverProps.Add(New GlbParts.SolverProp(propName, propName, unit_))
        ' unitType_ goes only to the user prop. An empty unitType_ and unit_ marks a unitless
        ' value such as a name, ratio or efficiency.
        dpt.userProps.Add(New GlbParts.UserProp(propName, unitType_, unit_, defaultValue))

    End Sub

#End Region

#Region " PART TYPE DEFINITIONS "

#Region " FLOWBAR "

#Region " FLOWBARTC BASE CLASSES AND DEFINITIONS "

#Region " FLOWBAR BASE CLASS DEFINITIONS "

    ''' <summary>
    ''' Catalogue of flow-bar property names. Create_FlowBar and Create_EFlowBar spell the same
    ''' names out as literals instead of reading these constants. The Serializable attribute allows
    ''' .NET runtime serialization of instances, which carry the name passed to the constructor.
    ''' </summary>
    <Serializable()> _
    Public Class FlowBarPart
        Inherits GlbParts.PartType

        ''' <summary>
        ''' Each value is the exact key used for the solver prop, the user prop and the form control
        ''' of one property. Case and underscores count, so "Number_of_Nodes" and "Number_Of_Nodes"
        ''' would be different properties.
        ''' </summary>
        Public Const NAME_NAME As String = "Name"
        Public Const NUMBER_OF_NODES_NAME As String = "Number_of_Nodes"
        Public Const LOSS_COEFFICIENT_NAME As String = "Loss_Coefficient_K"
        Public Const NUSSELT_NAME As String = "Nusselt"
        Public Const HEAT_IN_FLUID_NAME As String = "Heat_Input_Fluid"
        Public Const CROSS_SECTION_AREA_NAME As String = "Cross_Section_Area"
        Public Const ROUGHNESS_NAME As String = "Roughness"
        Public Const WETTED_PERIMETER_NAME As String = "Wetted_Perimeter"
        Public Const HEIGHT_CHANGE_NAME As String = "Height_Change"
        Public Const LENGTH_NAME As String = "Length"
        Public Const MASS_NAME As String = "Mass"
        Public Const SPECIFIC_HEAT_NAME As String = "Specific_Heat"
        Public Const THERMAL_CONDUCTIVITY_NAME As String = "Thermal_Conductivity_k"
        Public Const TEMPERATURE_FLUID_NAME As String = "Temperature_Fluid"
        ''' <summary>
        ''' Names beginning "is_" are flags. In Create_FlowBar they get CheckBox controls and user
        ''' defaults of "0", and getDefaultPCtlType maps each of them in its list to CheckBox.
        ''' </summary>
        Public Const FIXED_TEMPERATURE_FLUID_NAME As String = "is_Temperature_Fluid_Fixed"

        Public Const HEAT_IN_SOLID_NAME As String = "Heat_Input_Solid"
        Public Const TEMPERATURE_SOLID_NAME As String = "Temperature_Solid"
        Public Const FIXED_TEMPERATURE_SOLID_NAME As String = "is_Temperature_Solid_Fixed"
        ''' <summary>
        ''' is_Calc_Wall_Friction sits fourth among the solver props that Create_FlowBar creates,
        ''' but near the end of Properties() and of the form.
        ''' </summary>
        Public Const CALC_WALL_FRICTION_NAME As String = "is_Calc_Wall_Friction"

        Public Const SOLID_AREA_NAME As String = "Solid_Area"

        Public Const PUMP_POWER_NAME As String = "Pump_Fan_Power"

        ''' <summary>
        ''' Flow_Rate gets "GPM" as its unit in both the solver and user props, with the user unit
        ''' type "Volumetric_Flow_Rate".
        ''' </summary>
        Public Const FLOW_RATE_NAME As String = "Flow_Rate"
        Public Const FIXED_FLOW_RATE_NAME As String = "is_Flow_Rate_Fixed"

        Public Const PRESSURE_CHANGE_NAME As String = "Pressure_Change"
        Public Const FIXED_PRESSURE_CHANGE_NAME As String = "is_Pressure_Change_Fixed"

        ''' <summary>
        ''' External_Element_ID takes a constant solver expression in Create_FlowBar and becomes an
        ''' editable "External FB ID" field in Create_EFlowBar.
        ''' </summary>
        Public Const EXTERNAL_ELT_ID_NAME As String = "External_Element_ID"

        Public Const INCLUDE_SOLID_NAME As String = "is_Include_Solid"

        ''' <summary>
        ''' The property names for this part type. The creators write the same names as string
        ''' literals, so renaming a constant here does not rename the stored properties.
        ''' </summary>
        Public Overrides Function Properties() As String()


            ' The list holds 26 names, the same set as the 26 solver props that Create_FlowBar
            ' adds, but in a different order. The creator builds its lists by hand, so reordering
            ' this array does not reorder the saved props.
            Return New String() {NAME_NAME, NUMBER_OF_NODES_NAME, LOSS_COEFFICIENT_NAME, _
                                 NUSSELT_NAME, HEAT_IN_FLUID_NAME, CROSS_SECTION_AREA_NAME, _
                                 ROUGHNESS_NAME, WETTED_PERIMETER_NAME, HEIGHT_CHANGE_NAME, _
                                 LENGTH_NAME, INCLUDE_SOLID_NAME, MASS_NAME, SPECIFIC_HEAT_NAME, _
                                 THERMAL_CONDUCTIVITY_NAME, TEMPERATURE_FLUID_NAME, _
                                 FIXED_TEMPERATURE_FLUID_NAME, TEMPERATURE_SOLID_NAME, _
                                 FIXED_TEMPERATURE_SOLID_NAME, HEAT_IN_SOLID_NAME, _
                                 CALC_WALL_FRICTION_NAME, _
                                 SOLID_AREA_NAME, PRESSURE_CHANGE_NAME, FIXED_PRESSURE_CHANGE_NAME, _
                                 FLOW_RATE_NAME, FIXED_FLOW_RATE_NAME, _
                                 EXTERNAL_ELT_ID_NAME}

        End Function

        ''' <summary>
        ''' Chooses the default form control for a property name. The listed flag names get a
        ''' CheckBox and every other name gets a TextBox.
        ''' </summary>
        Public Shared Function getDefaultPCtlType(ByVal Name_ As String) As GlbForms.ControlType
            ' Shared, so callers can pick a control type without a FlowBarPart instance. Trace:
            ' "is_Flow_Rate_Fixed" matches the first Case and returns CheckBox, while "Flow_Rate"
            ' matches none and reaches Case Else.
            Select Case Name_
                ' The checkbox names are split over three Case lines only for layout. Any new flag
                ' constant must be added to one of these lines, or it falls through to a TextBox.
                Case CALC_WALL_FRICTION_NAME, FIXED_FLOW_RATE_NAME
                    Return GlbForms.ControlType.CheckBox
                Case FIXED_TEMPERATURE_FLUID_NAME, FIXED_TEMPERATURE_SOLID_NAME
                    ' Both temperature flags share this branch. A name that differs only in case,
                    ' such as "Is_Temperature_Fluid_Fixed", matches no Case label here.
                    Return GlbForms.ControlType.CheckBox
                Case INCLUDE_SOLID_NAME, FIXED_PRESSURE_CHANGE_NAME
                    Return GlbForms.ControlType.CheckBox
                ' Name, EXTERNAL_ELT_ID_NAME and every numeric property land here as text boxes.
                Case Else
                    ' Any unknown or empty name also returns TextBox, so a misspelt flag name
                    ' quietly gets a text box and not an exception.
                    Return GlbForms.ControlType.TextBox
            End Select
        End Function

        ''' <summary>
        ''' The creators pass dpType.name, taken from the file name, so the part type carries the
        ''' same name as the DynaPartType it goes with.
        ''' </summary>
        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        ''' <summary>
        ''' Parameterless overload. It forwards to the base parameterless constructor and sets no
        ''' name of its own.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

    End Class

#End Region

#End Region

#Region " FLOWBARTC CLASS DEFINITIONS "

    ''' <summary>
    ''' Property names for an end point. EXTERNAL_NAME is in Properties(), but Create_Endpoint gives
    ''' it a fixed solver expression of "1" and no form control or user value.
    ''' </summary>
    <Serializable()> Public Class EndPointPart
        Inherits GlbParts.PartType
        ''' <summary>
        ''' Name is the first entry of Properties(), and Create_Endpoint's Name user prop defaults
        ''' to the part name.
        ''' </summary>
        Public Const NAME_NAME As String = "Name"
        Public Const EXTERNAL_NAME As String = "External"
        ''' <summary>
        ''' In Properties() and on the form, each "is_…_Fixed" flag comes directly before the value
        ''' it pairs with: temperature, then velocity, then pressure.
        ''' </summary>
        Public Const FIXED_TEMPERATURE_NAME As String = "is_Temperature_Fixed"
        Public Const TEMPERATURE_NAME As String = "Temperature"
        Public Const FIXED_VELOCITY_NAME As String = "is_Velocity_Fixed"
        Public Const VELOCITY_NAME As String = "Velocity"
        Public Const FIXED_PRESSURE_NAME As String = "is_Pressure_Fixed"
        Public Const PRESSURE_NAME As String = "Pressure"
        ''' <summary>
        ''' Flow_Resistance has no paired flag, and its solver prop has no unit.
        ''' </summary>
        Public Const FLOW_RESIST_NAME As String = "Flow_Resistance"
        ''' <summary>
        ''' Takes the part name that Create_Endpoint derives from the file path.
        ''' </summary>
        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        ''' <summary>
        ''' Parameterless overload that forwards straight to the base class.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Unlike FlowBarPart, this part type has no getDefaultPCtlType. Create_Endpoint sets each
        ''' control type by hand.
        ''' </summary>
        Public Overrides Function Properties() As String()
            ' Nine names. Create_Endpoint gives all nine a solver prop, but only eight get a form
            ' control and a user prop, because External is left out of both.
            Return New String() {NAME_NAME, EXTERNAL_NAME, FIXED_TEMPERATURE_NAME, TEMPERATURE_NAME, _
                                 FIXED_VELOCITY_NAME, VELOCITY_NAME, FIXED_PRESSURE_NAME, PRESSURE_NAME, _
                                 FLOW_RESIST_NAME}
        End Function

    End Class

    ''' <summary>
    ''' Property names for a mid-point part. Properties() lists three names, and Create_Midpoint
    ''' adds form controls and user props for all three.
    ''' </summary>
    <Serializable()> Public Class MidPointPart
        Inherits GlbParts.PartType
        Public Const NAME_NAME As String = "Name"
        Public Const FLOW_RESIST_NAME As String = "Flow_Resistance"
        Public Const THERMAL_RESIST_NAME As String = "Thermal_Resistance"
        ''' <summary>
        ''' The creator passes the part name taken from the file path.
        ''' </summary>
        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' Create_Midpoint does not loop over this array. Its solver props are written by hand
            ' and cover only the two resistances.
            Return New String() {NAME_NAME, FLOW_RESIST_NAME, THERMAL_RESIST_NAME}
        End Function
    End Class
#End Region

#End Region

#Region " SETFLUIDPART "
    ''' <summary>
    ''' Property names and fluid type codes for a fluid-setting part. The type codes are strings
    ''' because they are stored as property values.
    ''' </summary>
    <Serializable()> Public Class SetFluidPart
        Inherits GlbParts.PartType
        ''' <summary>
        ''' The first property is "Fluid", not "Name". Code that expects every part type to begin
        ''' with "Name" does not hold for this class.
        ''' </summary>
        Public Const FLUID_NAME As String = "Fluid"
        Public Const FLUID_TYPE As String = "Type"
        Public Const FLUID_FILENAME As String = "File_Name"

        ''' <summary>
        ''' The codes are stored as strings. Any comparison with them is textual, so "01" does not
        ''' equal "1".
        ''' </summary>
        Public Const TYPE_OLD As String = "1"
        Public Const TYPE_USER As String = "2"
        Public Const TYPE_NIST As String = "1"
        Public Const TYPE_MIX As String = "3"

        ''' <summary>
        ''' Named constructor that forwards the part name to the base class.
        ''' </summary>
        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Three names: the fluid, its type code and a file name. No creator in BaseTypeCreator
        ''' builds this part type.
        ''' </summary>
        Public Overrides Function Properties() As String()
            Return New String() {FLUID_NAME, FLUID_TYPE, FLUID_FILENAME}
        End Function
    End Class
#End Region

#Region " SETPRESSUREREF "
    ''' <summary>
    ''' Part type whose only property is Pressure. BaseTypeCreator has no Create_ method for it.
    ''' </summary>
    <Serializable()> Public Class SetPressureRefPart
        Inherits GlbParts.PartType
        Public Const PRESSURE_NAME As String = "Pressure"
        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' A single-element list. Unlike most part types here, there is no Name entry.
            Return New String() {PRESSURE_NAME}
        End Function
    End Class
#End Region

#Region " SET TEMPERATURE "
    ''' <summary>
    ''' Part type whose only property is Temperature. Its name constant matches the "Temperature"
    ''' key used by EndPointPart and CapacitancePart.
    ''' </summary>
    <Serializable()> Public Class SetTemperaturePart
        Inherits GlbParts.PartType
        Public Const TEMPERATURE_NAME As String = "Temperature"
        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' A one-name list with no Name entry, like the other Set… part types.
            Return New String() {TEMPERATURE_NAME}
        End Function
    End Class
#End Region

#Region " SET INTERNAL ENERGY "
    ''' <summary>
    ''' Part type whose only property is Internal_Energy. It is the same key InletOutletThermoPart
    ''' uses.
    ''' </summary>
    <Serializable()> Public Class SetInternalEnergyPart
        Inherits GlbParts.PartType
        Public Const INTERNAL_ENERGY_NAME As String = "Internal_Energy"
        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' A one-name list. BaseTypeCreator has no creator for this type.
            Return New String() {INTERNAL_ENERGY_NAME}
        End Function
    End Class
#End Region

#Region " SET ENTHALPY "
    ''' <summary>
    ''' Part type whose only property is Enthalpy. The key matches
    ''' InletOutletThermoPart.ENTHALPY_NAME.
    ''' </summary>
    <Serializable()> Public Class SetEnthalpyPart
        Inherits GlbParts.PartType
        Public Const ENTHALPY_NAME As String = "Enthalpy"
        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' A one-name list with no Name entry.
            Return New String() {ENTHALPY_NAME}
        End Function
    End Class
#End Region

#Region " SET ENTROPY "
    ''' <summary>
    ''' Part type whose only property is Entropy. The key matches
    ''' InletOutletThermoPart.ENTROPY_NAME.
    ''' </summary>
    <Serializable()> Public Class SetEntropyPart
        Inherits GlbParts.PartType
        Public Const ENTROPY_NAME As String = "Entropy"
        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' A one-name list. BaseTypeCreator has no creator for this type.
            Return New String() {ENTROPY_NAME}
        End Function
    End Class
#End Region

#Region " SET QUALITY "
    ''' <summary>
    ''' Part type whose only property is Quality. InletOutletThermo treats the same key as unitless.
    ''' </summary>
    <Serializable()> Public Class SetQualityPart
        Inherits GlbParts.PartType
        Public Const QUALITY_NAME As String = "Quality"
        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' A one-name list with no Name entry.
            Return New String() {QUALITY_NAME}
        End Function
    End Class
#End Region

#Region " SET MASS FLOW RATE "
    ''' <summary>
    ''' Part type whose only property is Mass_Flow_Rate. The same key appears in
    ''' InletOutletThermoPart, where Create_InletOutletThermo gives it kg_per_s.
    ''' </summary>
    <Serializable()> Public Class SetMassFlowRatePart
        Inherits GlbParts.PartType
        Public Const MASS_FLOW_RATE_NAME As String = "Mass_Flow_Rate"
        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' A one-name list. BaseTypeCreator has no creator for this type.
            Return New String() {MASS_FLOW_RATE_NAME}
        End Function
    End Class
#End Region

#Region " LINK TO EXTERNAL NODE "
    ''' <summary>
    ''' Four property names for a link part. BaseTypeCreator has no Create_ method for it, so
    ''' nothing in this module sets units or defaults for these names.
    ''' </summary>
    <Serializable()> Public Class LinkToExternalNodePart
        Inherits GlbParts.PartType

        Public Const NAME_NAME As String = "Name"
        ''' <summary>
        ''' The key is "h_Multiplier", with a lower-case h. Lookups elsewhere must match that case
        ''' exactly.
        ''' </summary>
        Public Const H_MULT_NAME As String = "h_Multiplier"
        Public Const FLOWBAR_NODE_ID_NAME As String = "Flowbar_Node_ID"
        Public Const EXTERNAL_ID_NAME As String = "External_ID"

        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' Name comes first, followed by the multiplier and the two IDs.
            Return New String() {NAME_NAME, H_MULT_NAME, FLOWBAR_NODE_ID_NAME, EXTERNAL_ID_NAME}
        End Function
    End Class
#End Region

#Region " COMPLEX PART "
    ''' <summary>
    ''' Part type for a complex part. Create_Complex builds its DynaPartType in memory from the
    ''' current model's file name.
    ''' </summary>
    <Serializable()> Public Class ComplexPart
        Inherits GlbParts.PartType
        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' A literal "Name" takes the place of a NAME_NAME constant. It must still match the
            ' "Name" key that Create_Complex gives its form control and user prop.
            Return New String() {"Name"}
        End Function
    End Class
#End Region

#Region " THERMAL PORT PART "

    ''' <summary>
    ''' Property names for a thermal port. Create_ThermalPort loops over Properties() to build its
    ''' solver props, so a name added here gains a unitless solver prop the next time a thermal port
    ''' is created.
    ''' </summary>
    <Serializable()> Public Class ThermalPortPart
        Inherits GlbParts.PartType

        Public Const NAME_NAME As String = "Name"
        ''' <summary>
        ''' "SolverID" has no underscore, unlike most names here. Its user default in
        ''' Create_ThermalPort is an empty string.
        ''' </summary>
        Public Const SOLVER_ID_NAME As String = "SolverID"
        Public Const MASS_NAME As String = "Mass"
        Public Const SPECIFIC_HEAT_NAME As String = "Specific_Heat"
        Public Const TEMPERATURE_NAME As String = "Temperature"
        Public Const FIXED_TEMPERATURE_NAME As String = "is_Temperature_Fixed"
        Public Const HEAT_INPUT_NAME As String = "Heat_Input"
        ''' <summary>
        ''' The X and Y location user props both default to "50", the middle of the 0 to 100 range
        ''' used by the port coordinates in this module.
        ''' </summary>
        Public Const X_LOC_NAME As String = "X_Location"
        Public Const Y_LOC_NAME As String = "Y_Location"
        ''' <summary>
        ''' Color is free text. Create_ThermalPort defaults it to "Red", and Shape defaults to "0".
        ''' </summary>
        Public Const COLOR_NAME As String = "Color"
        Public Const SHAPE_NAME As String = "Shape"
        Public Const DESCRIPTION_NAME As String = "Description"

        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' Twelve names. Create_ThermalPort builds one form control and one user prop for each
            ' of them, listing them by hand.
            Return New String() {NAME_NAME, SOLVER_ID_NAME, MASS_NAME, SPECIFIC_HEAT_NAME, _
                                 TEMPERATURE_NAME, FIXED_TEMPERATURE_NAME, _
                                 HEAT_INPUT_NAME, X_LOC_NAME, Y_LOC_NAME, COLOR_NAME, _
                                 SHAPE_NAME, DESCRIPTION_NAME}
        End Function


    End Class

#End Region

#Region " FLOW PORT PART "

    ''' <summary>
    ''' Property names for a flow port. Create_FlowPort builds its form controls and solver props by
    ''' looping over Properties().
    ''' </summary>
    <Serializable()> Public Class FlowPortPart
        Inherits GlbParts.PartType

        Public Const NAME_NAME As String = "Name"
        Public Const SOLVER_ID_NAME As String = "SolverID"
        Public Const X_LOC_NAME As String = "X_Location"
        Public Const Y_LOC_NAME As String = "Y_Location"
        ''' <summary>
        ''' Inlet_Outlet is a plain text box with a default of "0". No checkbox or list restricts
        ''' what is entered.
        ''' </summary>
        Public Const INLET_OUTLET_NAME As String = "Inlet_Outlet"
        Public Const COLOR_NAME As String = "Color"
        Public Const SHAPE_NAME As String = "Shape"
        Public Const DESCRIPTION_NAME As String = "Description"

        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' Eight names. Create_FlowPort's hand-written user props cover the same eight.
            Return New String() {NAME_NAME, SOLVER_ID_NAME, X_LOC_NAME, Y_LOC_NAME, _
                                 INLET_OUTLET_NAME, COLOR_NAME, SHAPE_NAME, DESCRIPTION_NAME}
        End Function


    End Class

#End Region

#Region " RESISTANCE PART "

    ''' <summary>
    ''' Property names for a resistance part. Create_Resistance generates its form, solver and user
    ''' props entirely from this list.
    ''' </summary>
    <Serializable()> Public Class ResistancePart
        Inherits GlbParts.PartType

        Public Const NAME_NAME As String = "Name"
        ''' <summary>
        ''' Create_Resistance finds this prop by the name "Resistance" to set its unit to C_per_W,
        ''' so a rename here must also be made there.
        ''' </summary>
        Public Const RESISTANCE_NAME As String = "Resistance"

        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub


        Public Overrides Function Properties() As String()
            ' Two names, giving two controls, two solver props and two user props.
            Return New String() {NAME_NAME, RESISTANCE_NAME}
        End Function

    End Class

#End Region

#Region " CAPACITANCE PART "

    ''' <summary>
    ''' Property names for a capacitance part. Create_Capacitance loops over the list for its solver
    ''' and user props but writes its form controls by hand.
    ''' </summary>
    <Serializable()> Public Class CapacitancePart
        Inherits GlbParts.PartType

        Public Const NAME_NAME As String = "Name"
        Public Const MASS_NAME As String = "Mass"
        Public Const SPECIFIC_HEAT_NAME As String = "Specific_Heat"
        Public Const TEMPERATURE_NAME As String = "Temperature"
        Public Const FIXED_TEMPERATURE_NAME As String = "is_Temperature_Fixed"
        ''' <summary>
        ''' Heat_Input takes "Watt" as its solver unit and "Power" as its user unit type in
        ''' Create_Capacitance.
        ''' </summary>
        Public Const HEAT_INPUT_NAME As String = "Heat_Input"
        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()

            ' Six names. The form in Create_Capacitance shows them in a different order:
            ' Heat_Input and the fixed flag come before Temperature.
            Return New String() {NAME_NAME, MASS_NAME, SPECIFIC_HEAT_NAME, TEMPERATURE_NAME, _
                                 FIXED_TEMPERATURE_NAME, HEAT_INPUT_NAME}
        End Function


    End Class

#End Region

#Region " INLET OUTLET THERMO PART "

    ''' <summary>
    ''' Property names for an inlet/outlet thermodynamic state. Create_InletOutletThermo lists all
    ''' twelve by hand, in this order, for its controls, solver props and user props.
    ''' </summary>
    <Serializable()> Public Class InletOutletThermoPart
        Inherits GlbParts.PartType
        Public Const NAME_NAME As String = "Name"
        Public Const MASS_FLOW_RATE_NAME As String = "Mass_Flow_Rate"
        Public Const CROSS_SECTION_AREA_NAME As String = "Cross_Section_Area"
        Public Const PERIMETER_NAME As String = "Perimeter"
        Public Const ELEVATION_NAME As String = "Elevation"
        Public Const PRESSURE_NAME As String = "Pressure"
        Public Const TEMPERATURE_NAME As String = "Temperature"
        Public Const INTERNAL_ENERGY_NAME As String = "Internal_Energy"
        Public Const ENTHALPY_NAME As String = "Enthalpy"
        Public Const ENTROPY_NAME As String = "Entropy"
        ''' <summary>
        ''' Density uses kg_per_m3 in both its solver and user props.
        ''' </summary>
        Public Const DENSITY_NAME As String = "Density"
        Public Const QUALITY_NAME As String = "Quality"
        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()

            ' Twelve names. Each one has a control, a solver prop and a user prop in
            ' Create_InletOutletThermo.
            Return New String() {NAME_NAME, MASS_FLOW_RATE_NAME, CROSS_SECTION_AREA_NAME, PERIMETER_NAME, _
                                 ELEVATION_NAME, PRESSURE_NAME, TEMPERATURE_NAME, _
                                 INTERNAL_ENERGY_NAME, ENTHALPY_NAME, ENTROPY_NAME, _
                                 DENSITY_NAME, QUALITY_NAME}
        End Function

    End Class

#End Region

#Region " FLOWBARTC PART CLASSES "

#Region " BASE FLOWBAR PART "

    ''' <summary>
    ''' Base class for the thermodynamic-cycle parts. It holds the shared property names. The
    ''' subclasses choose which of these names they expose by overriding Properties().
    ''' </summary>
    <Serializable()> Public Class FlowbarTCPart
        Inherits GlbParts.PartType

        ''' <summary>
        ''' The subclasses inherit these constants and use them unqualified in their Properties()
        ''' overrides.
        ''' </summary>
        Public Const NAME_NAME As String = "Name"
        Public Const HEAT_RATE_NAME As String = "Heat_Rate"
        ''' <summary>
        ''' Pressure_Ratio, Efficiency, Minor_Loss and Friction are given empty units in the TC
        ''' creators, so they are stored without units.
        ''' </summary>
        Public Const PRESSURE_RATIO_NAME As String = "Pressure_Ratio"
        Public Const PRESSURE_DROP_NAME As String = "Pressure_Drop"
        Public Const EFFICIENCY_NAME As String = "Efficiency"
        Public Const POWER_NAME As String = "Power"
        Public Const LENGTH_NAME As String = "Length"
        Public Const AREA_NAME As String = "Area"
        Public Const SURFACE_ROUGHNESS_NAME As String = "Surface_Roughness"
        Public Const FRICTION_NAME As String = "Friction"
        Public Const MINOR_LOSS_NAME As String = "Minor_Loss"
        Public Const PERIMETER_NAME As String = "Perimeter"
        ''' <summary>
        ''' The port-side group (cross section, perimeter, elevation, mass flow rate) is repeated
        ''' under Inlet_ and Outlet_ prefixes, which gives eight names per part.
        ''' </summary>
        Public Const INLET_CROSS_SECTION_AREA_NAME As String = "Inlet_Cross_Section_Area"
        Public Const INLET_PERIMETER_NAME As String = "Inlet_Perimeter"
        Public Const INLET_ELEVATION_NAME As String = "Inlet_Elevation"
        Public Const INLET_MASS_FLOW_RATE_NAME As String = "Inlet_Mass_Flow_Rate"
        Public Const OUTLET_CROSS_SECTION_AREA_NAME As String = "Outlet_Cross_Section_Area"
        Public Const OUTLET_PERIMETER_NAME As String = "Outlet_Perimeter"
        Public Const OUTLET_ELEVATION_NAME As String = "Outlet_Elevation"
        Public Const OUTLET_MASS_FLOW_RATE_NAME As String = "Outlet_Mass_Flow_Rate"

        ''' <summary>
        ''' Returns a one-element array holding an empty string, not an empty array. Code that loops
        ''' over the base type's list sees one blank entry.
        ''' </summary>
        Public Overrides Function Properties() As String()
            Return New String() {""}
        End Function

        ''' <summary>
        ''' Named constructor that passes the part name to GlbParts.PartType.
        ''' </summary>
        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The members start at 1. An uninitialised field of this enum holds 0, which matches no
        ''' named member.
        ''' </summary>
        Public Enum TCPartTypeEnum
            ''' <summary>
            ''' Each member has an explicit value, so reordering the members leaves any stored
            ''' integer meaning the same.
            ''' </summary>
            Turbine = 1
            Compressor = 2
            Pump = 3
            Pipe = 4
            Condenser = 5
            Evaporator = 6
            Boiler = 7
            Valve = 8
            MixingChamber = 9
            HeatExchanger = 10
            HeatExchangerPipe = 11
            ComplexFlowbar = 12
            ''' <summary>
            ''' Divider holds the highest value, 13. A new member needs an unused number to avoid
            ''' colliding with the existing ones.
            ''' </summary>
            Divider = 13
        End Enum

    End Class

#End Region

#Region " COMPRESSOR PART "

    ''' <summary>
    ''' The compressor, turbine and pump expose the same property list. The creators add these
    ''' properties in the same order through AddPctlSpropAndUprop.
    ''' </summary>
    <Serializable()> Public Class CompressorPart
        Inherits FlowbarTCPart

        ''' <summary>
        ''' Passes the name straight to FlowbarTCPart, which forwards it to GlbParts.PartType.
        ''' </summary>
        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' Fourteen names: Name, five performance values and the eight port-side names.
            ' Create_Compressor adds the same fourteen through AddPctlSpropAndUprop.
            Return New String() {NAME_NAME, HEAT_RATE_NAME, PRESSURE_RATIO_NAME, PRESSURE_DROP_NAME, _
                                 EFFICIENCY_NAME, POWER_NAME, _
                                 INLET_CROSS_SECTION_AREA_NAME, INLET_PERIMETER_NAME, INLET_ELEVATION_NAME, _
                                 INLET_MASS_FLOW_RATE_NAME, OUTLET_CROSS_SECTION_AREA_NAME, _
                                 OUTLET_PERIMETER_NAME, OUTLET_ELEVATION_NAME, OUTLET_MASS_FLOW_RATE_NAME}
        End Function
    End Class

#End Region

#Region " TURBINE PART "

    ''' <summary>
    ''' Property names for a turbine. It adds nothing to FlowbarTCPart except the Properties()
    ''' override below.
    ''' </summary>
    <Serializable()> Public Class TurbinePart
        Inherits FlowbarTCPart

        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' The same fourteen names, in the same order, as CompressorPart.
            Return New String() {NAME_NAME, HEAT_RATE_NAME, PRESSURE_RATIO_NAME, PRESSURE_DROP_NAME, _
                                 EFFICIENCY_NAME, POWER_NAME, _
                                 INLET_CROSS_SECTION_AREA_NAME, INLET_PERIMETER_NAME, INLET_ELEVATION_NAME, _
                                 INLET_MASS_FLOW_RATE_NAME, OUTLET_CROSS_SECTION_AREA_NAME, _
                                 OUTLET_PERIMETER_NAME, OUTLET_ELEVATION_NAME, OUTLET_MASS_FLOW_RATE_NAME}
        End Function
    End Class

#End Region

#Region " PUMP PART "

    ''' <summary>
    ''' Property names for a pump. The class body matches TurbinePart and CompressorPart except for
    ''' its class name.
    ''' </summary>
    <Serializable()> Public Class PumpPart
        Inherits FlowbarTCPart

        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' The same fourteen names, in the same order, as CompressorPart and TurbinePart.
            Return New String() {NAME_NAME, HEAT_RATE_NAME, PRESSURE_RATIO_NAME, PRESSURE_DROP_NAME, _
                                 EFFICIENCY_NAME, POWER_NAME, _
                                 INLET_CROSS_SECTION_AREA_NAME, INLET_PERIMETER_NAME, INLET_ELEVATION_NAME, _
                                 INLET_MASS_FLOW_RATE_NAME, OUTLET_CROSS_SECTION_AREA_NAME, _
                                 OUTLET_PERIMETER_NAME, OUTLET_ELEVATION_NAME, OUTLET_MASS_FLOW_RATE_NAME}
        End Function
    End Class

#End Region

#Region " CONDENSER PART "

    ''' <summary>
    ''' Property names for a condenser. The list is the compressor's without Efficiency and Power,
    ''' plus six pipe-style names.
    ''' </summary>
    <Serializable()> Public Class CondenserPart
        Inherits FlowbarTCPart

        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' Eighteen names: Name, heat rate, the two pressure values, six pipe values and the
            ' eight port-side names. Create_Condenser adds them in this order.
            Return New String() {NAME_NAME, HEAT_RATE_NAME, PRESSURE_RATIO_NAME, PRESSURE_DROP_NAME, _
                                 LENGTH_NAME, AREA_NAME, PERIMETER_NAME, MINOR_LOSS_NAME, _
                                 SURFACE_ROUGHNESS_NAME, FRICTION_NAME, _
                                 INLET_CROSS_SECTION_AREA_NAME, INLET_PERIMETER_NAME, INLET_ELEVATION_NAME, _
                                 INLET_MASS_FLOW_RATE_NAME, OUTLET_CROSS_SECTION_AREA_NAME, _
                                 OUTLET_PERIMETER_NAME, OUTLET_ELEVATION_NAME, OUTLET_MASS_FLOW_RATE_NAME}
        End Function
    End Class

#End Region

#Region " EVAPORATOR PART "

    ''' <summary>
    ''' Property names for an evaporator. Its Properties() is identical to CondenserPart's.
    ''' </summary>
    <Serializable()> Public Class EvaporatorPart
        Inherits FlowbarTCPart

        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' The same eighteen names as CondenserPart, in the same order.
            Return New String() {NAME_NAME, HEAT_RATE_NAME, PRESSURE_RATIO_NAME, PRESSURE_DROP_NAME, _
                                 LENGTH_NAME, AREA_NAME, PERIMETER_NAME, MINOR_LOSS_NAME, _
                                 SURFACE_ROUGHNESS_NAME, FRICTION_NAME, _
                                 INLET_CROSS_SECTION_AREA_NAME, INLET_PERIMETER_NAME, INLET_ELEVATION_NAME, _
                                 INLET_MASS_FLOW_RATE_NAME, OUTLET_CROSS_SECTION_AREA_NAME, _
                                 OUTLET_PERIMETER_NAME, OUTLET_ELEVATION_NAME, OUTLET_MASS_FLOW_RATE_NAME}
        End Function
    End Class

#End Region

#Region " PIPE PART "

    ''' <summary>
    ''' Property names for a TC pipe. Create_PipeTC tags it with PartTypeEnum.Pipe.
    ''' </summary>
    <Serializable()> Public Class PipeTCPart
        Inherits FlowbarTCPart

        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' The same eighteen names as CondenserPart.
            Return New String() {NAME_NAME, HEAT_RATE_NAME, PRESSURE_RATIO_NAME, PRESSURE_DROP_NAME, _
                                 LENGTH_NAME, AREA_NAME, PERIMETER_NAME, MINOR_LOSS_NAME, _
                                 SURFACE_ROUGHNESS_NAME, FRICTION_NAME, _
                                 INLET_CROSS_SECTION_AREA_NAME, INLET_PERIMETER_NAME, INLET_ELEVATION_NAME, _
                                 INLET_MASS_FLOW_RATE_NAME, OUTLET_CROSS_SECTION_AREA_NAME, _
                                 OUTLET_PERIMETER_NAME, OUTLET_ELEVATION_NAME, OUTLET_MASS_FLOW_RATE_NAME}
        End Function
    End Class

#End Region

#Region " BOILER PART "

    ''' <summary>
    ''' Property names for a boiler. It shares the condenser's eighteen-name list.
    ''' </summary>
    <Serializable()> Public Class BoilerPart
        Inherits FlowbarTCPart

        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' The same eighteen names as CondenserPart.
            Return New String() {NAME_NAME, HEAT_RATE_NAME, PRESSURE_RATIO_NAME, PRESSURE_DROP_NAME, _
                                 LENGTH_NAME, AREA_NAME, PERIMETER_NAME, MINOR_LOSS_NAME, _
                                 SURFACE_ROUGHNESS_NAME, FRICTION_NAME, _
                                 INLET_CROSS_SECTION_AREA_NAME, INLET_PERIMETER_NAME, INLET_ELEVATION_NAME, _
                                 INLET_MASS_FLOW_RATE_NAME, OUTLET_CROSS_SECTION_AREA_NAME, _
                                 OUTLET_PERIMETER_NAME, OUTLET_ELEVATION_NAME, OUTLET_MASS_FLOW_RATE_NAME}
        End Function
    End Class

#End Region

#Region " VALVE PART "

    ''' <summary>
    ''' Property names for a valve. It keeps the pressure values and Minor_Loss and drops the heat,
    ''' power and pipe geometry names.
    ''' </summary>
    <Serializable()> Public Class ValvePart
        Inherits FlowbarTCPart

        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' Twelve names. Create_Valve adds them in this order.
            Return New String() {NAME_NAME, PRESSURE_RATIO_NAME, PRESSURE_DROP_NAME, MINOR_LOSS_NAME, _
                                 INLET_CROSS_SECTION_AREA_NAME, INLET_PERIMETER_NAME, INLET_ELEVATION_NAME, _
                                 INLET_MASS_FLOW_RATE_NAME, OUTLET_CROSS_SECTION_AREA_NAME, _
                                 OUTLET_PERIMETER_NAME, OUTLET_ELEVATION_NAME, OUTLET_MASS_FLOW_RATE_NAME}
        End Function
    End Class

#End Region

#Region " HEAT EXCHANGER PART "

    ''' <summary>
    ''' Derives from GlbParts.PartType, not FlowbarTCPart, so it does not inherit the TC constants.
    ''' Each of its two flow paths has its own numbered set of names ("_1" and "_2").
    ''' </summary>
    <Serializable()> Public Class HeatExchangerPart
        Inherits GlbParts.PartType

        Public Const NAME_NAME As String = "Name"
        ''' <summary>
        ''' Each flow path has its own type and HX type field, with "_1" for the path through ports
        ''' 1 and 2 and "_2" for the path through ports 3 and 4.
        ''' </summary>
        Public Const FLOW_PATH_TYPE_1_NAME As String = "Flow_Path_Type_1"
        Public Const FLOW_PATH_TYPE_2_NAME As String = "Flow_Path_Type_2"
        Public Const HX_TYPE_1_NAME As String = "HX_Type_1"
        Public Const HX_TYPE_2_NAME As String = "HX_Type_2"
        ''' <summary>
        ''' The key is "Number_Of_Shells" with a capital O, unlike "Number_of_Nodes" in FlowBarPart.
        ''' </summary>
        Public Const NUM_SHELLS_NAME As String = "Number_Of_Shells"
        ''' <summary>
        ''' NTU, UA_Coefficient, Epsilon and Heat_Rate_Between_Paths describe the exchange between
        ''' the two paths, so each appears once and not once per path.
        ''' </summary>
        Public Const NTU_NAME As String = "NTU"
        Public Const UA_COEFFICIENT_NAME As String = "UA_Coefficient"
        Public Const EPSILON_NAME As String = "Epsilon"
        Public Const HEAT_RATE_BETWEEN_NAME As String = "Heat_Rate_Between_Paths"
        ''' <summary>
        ''' The per-path groups hold seven names each: pressure drop, area, perimeter, length,
        ''' friction, surface roughness and minor loss.
        ''' </summary>
        Public Const PRESSURE_DROP_1_NAME As String = "Pressure_Drop_1"
        Public Const AREA_1_NAME As String = "Area_1"
        Public Const PERIMETER_1_NAME As String = "Perimeter_1"
        Public Const LENGTH_1_NAME As String = "Length_1"
        Public Const FRICTION_1_NAME As String = "Friction_1"
        Public Const SURFACE_ROUGHNESS_1_NAME As String = "Surface_Roughness_1"
        Public Const MINOR_LOSS_1_NAME As String = "Minor_Loss_1"
        Public Const PRESSURE_DROP_2_NAME As String = "Pressure_Drop_2"
        Public Const AREA_2_NAME As String = "Area_2"
        Public Const PERIMETER_2_NAME As String = "Perimeter_2"
        Public Const LENGTH_2_NAME As String = "Length_2"
        Public Const FRICTION_2_NAME As String = "Friction_2"
        Public Const SURFACE_ROUGHNESS_2_NAME As String = "Surface_Roughness_2"
        Public Const MINOR_LOSS_2_NAME As String = "Minor_Loss_2"
        ''' <summary>
        ''' Every port-side name carries the path number after Inlet_ or Outlet_, for 16 port-side
        ''' names in all.
        ''' </summary>
        Public Const INLET_1_CROSS_SECTION_AREA_NAME As String = "Inlet_1_Cross_Section_Area"
        Public Const INLET_1_PERIMETER_NAME As String = "Inlet_1_Perimeter"
        Public Const INLET_1_ELEVATION_NAME As String = "Inlet_1_Elevation"
        Public Const INLET_1_MASS_FLOW_RATE_NAME As String = "Inlet_1_Mass_Flow_Rate"
        Public Const OUTLET_1_CROSS_SECTION_AREA_NAME As String = "Outlet_1_Cross_Section_Area"
        Public Const OUTLET_1_PERIMETER_NAME As String = "Outlet_1_Perimeter"
        Public Const OUTLET_1_ELEVATION_NAME As String = "Outlet_1_Elevation"
        Public Const OUTLET_1_MASS_FLOW_RATE_NAME As String = "Outlet_1_Mass_Flow_Rate"
        Public Const INLET_2_CROSS_SECTION_AREA_NAME As String = "Inlet_2_Cross_Section_Area"
        Public Const INLET_2_PERIMETER_NAME As String = "Inlet_2_Perimeter"
        Public Const INLET_2_ELEVATION_NAME As String = "Inlet_2_Elevation"
        Public Const INLET_2_MASS_FLOW_RATE_NAME As String = "Inlet_2_Mass_Flow_Rate"
        Public Const OUTLET_2_CROSS_SECTION_AREA_NAME As String = "Outlet_2_Cross_Section_Area"
        Public Const OUTLET_2_PERIMETER_NAME As String = "Outlet_2_Perimeter"
        Public Const OUTLET_2_ELEVATION_NAME As String = "Outlet_2_Elevation"
        Public Const OUTLET_2_MASS_FLOW_RATE_NAME As String = "Outlet_2_Mass_Flow_Rate"
        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' Forty names. Create_HeatExchanger adds the same forty, but in a different order: its
            ' flow path types come before its HX types, and its path groups start with length.
            ' Code that pairs this array with the saved lists by index will therefore not line up.
            Return New String() {NAME_NAME, FLOW_PATH_TYPE_1_NAME, HX_TYPE_1_NAME, _
                                 FLOW_PATH_TYPE_2_NAME, HX_TYPE_2_NAME, NUM_SHELLS_NAME, _
                                 NTU_NAME, UA_COEFFICIENT_NAME, EPSILON_NAME, HEAT_RATE_BETWEEN_NAME, _
                                 PRESSURE_DROP_1_NAME, AREA_1_NAME, PERIMETER_1_NAME, LENGTH_1_NAME, _
                                 FRICTION_1_NAME, SURFACE_ROUGHNESS_1_NAME, MINOR_LOSS_1_NAME, _
                                 PRESSURE_DROP_2_NAME, AREA_2_NAME, PERIMETER_2_NAME, LENGTH_2_NAME, _
                                 FRICTION_2_NAME, SURFACE_ROUGHNESS_2_NAME, MINOR_LOSS_2_NAME, _
                                 INLET_1_CROSS_SECTION_AREA_NAME, INLET_1_PERIMETER_NAME, _
                                 INLET_1_ELEVATION_NAME, INLET_1_MASS_FLOW_RATE_NAME, _
                                 OUTLET_1_CROSS_SECTION_AREA_NAME, OUTLET_1_PERIMETER_NAME, _
                                 OUTLET_1_ELEVATION_NAME, OUTLET_1_MASS_FLOW_RATE_NAME, _
                                 INLET_2_CROSS_SECTION_AREA_NAME, INLET_2_PERIMETER_NAME, _
                                 INLET_2_ELEVATION_NAME, INLET_2_MASS_FLOW_RATE_NAME, _
                                 OUTLET_2_CROSS_SECTION_AREA_NAME, OUTLET_2_PERIMETER_NAME, _
                                 OUTLET_2_ELEVATION_NAME, OUTLET_2_MASS_FLOW_RATE_NAME}
        End Function
    End Class

#End Region

#Region " MIXING CHAMBER PART "

    ''' <summary>
    ''' Inherits the full TC constant set but exposes only Name in Properties().
    ''' </summary>
    <Serializable()> Public Class MixingChamberPart
        Inherits FlowbarTCPart

        ''' <summary>
        ''' Named constructor that forwards to FlowbarTCPart.
        ''' </summary>
        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' Only Name, so Create_MixingChamber makes a single control, solver prop and user
            ' prop.
            Return New String() {NAME_NAME}
        End Function
    End Class

#End Region

#Region " DIVIDER PART "

    ''' <summary>
    ''' Like MixingChamberPart, it exposes only Name. Its ports are defined in Create_Divider.
    ''' </summary>
    <Serializable()> Public Class DividerPart
        Inherits FlowbarTCPart

        ''' <summary>
        ''' Named constructor that forwards to FlowbarTCPart.
        ''' </summary>
        Public Sub New(ByVal Name_ As String)
            MyBase.New(Name_)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function Properties() As String()
            ' Only Name, the same as MixingChamberPart.
            Return New String() {NAME_NAME}
        End Function
    End Class

#End Region

#End Region

#End Region

    ''' <summary>
    ''' Factory methods, one per base part type. Each builds a DynaPartType with its ports, form
    ''' controls, solver props and user props. Every one except Create_Complex writes the result to
    ''' filePath_ before returning it.
    ''' </summary>
    Public Class BaseTypeCreator

#Region " FLOWBAR "

        ''' <summary>
        ''' Builds a flow-bar part. When blnWizard is True, the solver props get constant
        ''' expressions, and the form and user props are reduced to Name only.
        ''' </summary>
        Public Shared Function Create_FlowBar(ByVal filePath_ As String, _
                                              ByVal blnWizard As Boolean) As GlbParts.DynaPartType

            ' One DynaPartType object receives every setting below and is then saved and returned.
            Dim dpType As GlbParts.DynaPartType = New GlbParts.DynaPartType()
            dpType.prtType = GlbParts.PartTypeEnum.FlowBar
            ' The name comes from filePath_, so the file name sets the form title, the Name
            ' default and the FlowBarPart name.
            dpType.name = GlbUtility.Util.getNameFromFileName(filePath_, False)
            Dim prtType As FlowBarPart = New FlowBarPart(dpType.name)
            dpType.filePath = filePath_
            ' A new ADSimFormProps must be assigned before the With block below adds controls to
            ' it.
            dpType.adsimForm = New GlbForms.ADSimFormProps
            ' The id is taken from the object's own getNewID before any port is added, the same
            ' order every creator here follows.
            dpType.id = dpType.getNewID
            ' No image path is used; the part's appearance comes from graphicRep.
            dpType.imgLocation = ""

            ' The centre port is the only one created with the fourth argument True and number 0.
            ' The end ports at (50,100) and (50,0) use False with numbers 1 and 2.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 50, dpType.NextPortKey, True, _
                                       0, GlbConnections.Port.PortInletOutlet.InletOutlet, _
                                       GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The key argument calls dpType.NextPortKey as each Port is constructed, so the keys
            ' are taken in the order of these Add calls.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 100, dpType.NextPortKey, False, _
                                       1, GlbConnections.Port.PortInletOutlet.InletOutlet, _
                                       GlbConnections.Port.PortShape.Rectangular, "", False))
            ' All three ports are InletOutlet, so either end can connect in either direction.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 0, dpType.NextPortKey, False, _
                                       2, GlbConnections.Port.PortInletOutlet.InletOutlet, _
                                       GlbConnections.Port.PortShape.Rectangular, "", False))
            '
            ' add graphic rep after ports since part name 
            ' may wish to be incorporated during formation of GraphicalFlow...
            dpType.graphicRep = New GlbParts.Part.GraphicalFlow()
            '
            Dim defUnit As String = GlbInterfaceSetup.iSetup.units.temperatureUnits(0).name

            '
            ' build solver props and set units if they are necessary
            dpType.solverProps.Add(New GlbParts.SolverProp("Name", "Name", ""))
            ' The SolverProp arguments are (name, expression, unit). Number_of_Nodes is unitless,
            ' and the wizard branch sets its expression to "2".
            dpType.solverProps.Add(New GlbParts.SolverProp("Number_of_Nodes", "Number_of_Nodes", ""))
            dpType.solverProps.Add(New GlbParts.SolverProp("Loss_Coefficient_K", "Loss_Coefficient_K", ""))
            dpType.solverProps.Add(New GlbParts.SolverProp("is_Calc_Wall_Friction", "is_Calc_Wall_Friction", ""))
            ' Roughness is in "Meter" here. Its user prop below uses unit type "Length" with the
            ' same unit, so both lists agree.
            dpType.solverProps.Add(New GlbParts.SolverProp("Roughness", "Roughness", "Meter"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Nusselt", "Nusselt", ""))
            ' Heat_Input_Fluid and Heat_Input_Solid both use "Watt". Their user props pair that
            ' with the unit type "Power".
            dpType.solverProps.Add(New GlbParts.SolverProp("Heat_Input_Fluid", "Heat_Input_Fluid", "Watt"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Cross_Section_Area", "Cross_Section_Area", "m2"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Wetted_Perimeter", "Wetted_Perimeter", "Meter"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Height_Change", "Height_Change", "Meter"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Length", "Length", "Meter"))
            dpType.solverProps.Add(New GlbParts.SolverProp("is_Include_Solid", "is_Include_Solid", ""))
            ' The unit strings must be names GlbUnit.Unit recognises. For example, "kg" here
            ' matches the "kg" on the Mass user prop.
            dpType.solverProps.Add(New GlbParts.SolverProp("Mass", "Mass", "kg"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Specific_Heat", "Specific_Heat", "J_per_kg_C"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Thermal_Conductivity_k", "Thermal_Conductivity_k", "W_per_m_K"))
            ' Both temperatures use defUnit, the first configured temperature unit. Looking it up
            ' fails if no temperature units are configured.
            dpType.solverProps.Add(New GlbParts.SolverProp("Temperature_Fluid", "Temperature_Fluid", defUnit))
            dpType.solverProps.Add(New GlbParts.SolverProp("is_Temperature_Fluid_Fixed", "is_Temperature_Fluid_Fixed", ""))
            dpType.solverProps.Add(New GlbParts.SolverProp("Temperature_Solid", "Temperature_Solid", defUnit))
            dpType.solverProps.Add(New GlbParts.SolverProp("is_Temperature_Solid_Fixed", "is_Temperature_Solid_Fixed", ""))
            dpType.solverProps.Add(New GlbParts.SolverProp("Heat_Input_Solid", "Heat_Input_Solid", "Watt"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Solid_Area", "Solid_Area", "m2"))
            ' Flow_Rate is in "GPM" while the other quantities use SI units. The user prop below
            ' uses the same "GPM".
            dpType.solverProps.Add(New GlbParts.SolverProp("Flow_Rate", "Flow_Rate", "GPM"))
            dpType.solverProps.Add(New GlbParts.SolverProp("is_Flow_Rate_Fixed", "is_Flow_Rate_Fixed", ""))
            ' Pressure_Change is in "atm", and its user prop below also uses "atm".
            dpType.solverProps.Add(New GlbParts.SolverProp("Pressure_Change", "Pressure_Change", "atm"))
            dpType.solverProps.Add(New GlbParts.SolverProp("is_Pressure_Change_Fixed", "is_Pressure_Change_Fixed", ""))
            ' This entry's second argument is "0", not its own name, unlike the entries above. The
            ' wizard loop below also sets its expression to "0".
            dpType.solverProps.Add(New GlbParts.SolverProp("External_Element_ID", "0", ""))

            'since part is a wizard set all solver properties to zero
            If blnWizard Then
                ' In the wizard case every solver prop gets a constant expression here. Name is
                ' the exception and keeps the expression it was created with.
                For Each prop As GlbParts.SolverProp In dpType.solverProps
                    ' Matching is by the prop's name, not its expression. Trace: "Number_of_Nodes"
                    ' gets "2", "Temperature_Solid" gets "Ambient[…]", and "External_Element_ID"
                    ' reaches Case Else and gets "0".
                    Select Case prop.name
                        ' Having an empty Case for Name stops it from reaching Case Else and being
                        ' set to "0".
                        Case "Name"
                        Case "Number_of_Nodes"
                            ' Two nodes is the wizard's fixed count, and it equals the
                            ' Number_of_Nodes user default used outside wizard mode.
                            prop.expression = "2"
                        ' The temperatures start at ambient, not zero. Example: if defUnit is
                        ' "Celsius", the expression is "Ambient[Celsius]".
                        Case "Temperature_Fluid", "Temperature_Solid"
                            ' defUnit is placed inside the brackets, so the expression and the
                            ' prop's unit name the same temperature unit.
                            prop.expression = "Ambient[" & defUnit & "]"
                        Case Else
                            ' Flags fall here as well, so every is_ flag in wizard mode is "0",
                            ' which is the unchecked value.
                            prop.expression = "0"
                    End Select
                Next
            End If


            '
            With dpType.adsimForm
                ' The title is built from the file-derived name. Renaming the file before creation
                ' changes the title that gets saved.
                .title = dpType.name & " Properties"
                ' The Name control is added in both modes. In wizard mode it is the only control
                ' on the form.
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Name", "Name", False, ""))
                'this is the simple format use for the wizard:
                If Not blnWizard Then
                    ' The order of controls here is the order used to build frmLayout below. It
                    ' differs from the order of the solver props.
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.TextBox, "Number_of_Nodes", "Number of Nodes", False, ""))
                    ' The label and key are both "Loss_Coefficient_K" here, so the form shows the
                    ' raw key.
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.TextBox, "Loss_Coefficient_K", "Loss_Coefficient_K", False, ""))
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.TextBox, "Nusselt", "Nusselt Number", False, ""))
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.TextBox, "Heat_Input_Fluid", "Heat Input to Fluid", False, ""))
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.TextBox, "Cross_Section_Area", "Cross-Sectional Area", False, ""))
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.TextBox, "Roughness", "Roughness", False, ""))
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.TextBox, "Wetted_Perimeter", "Wetted Perimeter", False, ""))
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.TextBox, "Height_Change", "Height_Change", False, ""))
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.TextBox, "Length", "Length", False, ""))
                    ' is_Include_Solid is a CheckBox here, which agrees with getDefaultPCtlType's
                    ' answer for the same name.
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.CheckBox, "is_Include_Solid", "is Solid Included", False, ""))
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.TextBox, "Mass", "Mass", False, ""))
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.TextBox, "Specific_Heat", "Specific Heat", False, ""))
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.TextBox, "Thermal_Conductivity_k", "Thermal Conductivity", False, ""))
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.TextBox, "Temperature_Fluid", "Temperature_Fluid", False, ""))
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.CheckBox, "is_Temperature_Fluid_Fixed", "is Fluid Temperature Fixed", False, ""))
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.TextBox, "Temperature_Solid", "Temperature_Solid", False, ""))
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.CheckBox, "is_Temperature_Solid_Fixed", "is Solid Temperature Fixed", False, ""))
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.TextBox, "Heat_Input_Solid", "Heat Input to Solid", False, ""))
                    ' This control is added near the end of the form although its solver prop is
                    ' fourth, because the form follows the FlowBarPart.Properties() order.
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.CheckBox, "is_Calc_Wall_Friction", "is Wall Friction Calculated", False, ""))
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.TextBox, "Solid_Area", "Solid Area", False, ""))
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.TextBox, "Flow_Rate", "Flow Rate", False, ""))
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.CheckBox, "is_Flow_Rate_Fixed", "is Flow Rate Fixed", False, ""))
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.TextBox, "Pressure_Change", "Pressure Change", False, ""))
                    ' This is the last control. In non-wizard mode the form has 25 controls, one
                    ' for each Properties() name except External_Element_ID.
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.CheckBox, "is_Pressure_Change_Fixed", "is Pressure Change Fixed", False, ""))
                End If
            End With
            '
            dpType.adsimForm.frmLayout = New GlbForms.FormLayout(dpType.adsimForm.partControls)
            ' Name is the only user prop in wizard mode. Its default value is the name taken from
            ' the file name.
            dpType.userProps.Add(New GlbParts.UserProp("Name", "", "", dpType.name))
            ' These user defaults match the expressions the wizard loop would assign: "2" for
            ' nodes, ambient for temperatures and "0" for the rest. The flag props take "0" as
            ' unchecked.
            If Not blnWizard Then
                ' UserProp arguments are (name, unit type, unit, default value). Unitless values
                ' pass empty strings for both the type and the unit.
                dpType.userProps.Add(New GlbParts.UserProp("Number_of_Nodes", "", "", "2"))
                dpType.userProps.Add(New GlbParts.UserProp("Loss_Coefficient_K", "", "", "0"))
                dpType.userProps.Add(New GlbParts.UserProp("Nusselt", "", "", "0"))
                ' The unit type "Power" and unit "Watt" together mean the user enters the heat
                ' input in watts by default.
                dpType.userProps.Add(New GlbParts.UserProp("Heat_Input_Fluid", "Power", "Watt", "0"))
                dpType.userProps.Add(New GlbParts.UserProp("Cross_Section_Area", "Area", "m2", "0"))
                dpType.userProps.Add(New GlbParts.UserProp("Roughness", "Length", "Meter", "0"))
                dpType.userProps.Add(New GlbParts.UserProp("Wetted_Perimeter", "Length", "Meter", "0"))
                dpType.userProps.Add(New GlbParts.UserProp("Height_Change", "Length", "Meter", "0"))
                dpType.userProps.Add(New GlbParts.UserProp("Length", "Length", "Meter", "0"))
                dpType.userProps.Add(New GlbParts.UserProp("is_Include_Solid", "", "", "0"))
                dpType.userProps.Add(New GlbParts.UserProp("Mass", "Mass", "kg", "0"))
                ' The unit type "Specific_Heat" is written with an underscore, matching the
                ' unit-type names used across this module.
                dpType.userProps.Add(New GlbParts.UserProp("Specific_Heat", "Specific_Heat", "J_per_kg_C", "0"))
                dpType.userProps.Add(New GlbParts.UserProp("Thermal_Conductivity_k", "Conductivity", "W_per_m_K", "0"))
                ' The default is the expression "Ambient[<unit>]", not a number. It uses the same
                ' defUnit as the solver prop's unit.
                dpType.userProps.Add(New GlbParts.UserProp("Temperature_Fluid", "Temperature", defUnit, "Ambient[" & defUnit & "]"))
                dpType.userProps.Add(New GlbParts.UserProp("is_Temperature_Fluid_Fixed", "", "", "0"))
                dpType.userProps.Add(New GlbParts.UserProp("Temperature_Solid", "Temperature", defUnit, "Ambient[" & defUnit & "]"))
                dpType.userProps.Add(New GlbParts.UserProp("is_Temperature_Solid_Fixed", "", "", "0"))
                dpType.userProps.Add(New GlbParts.UserProp("Heat_Input_Solid", "Power", "Watt", "0"))
                dpType.userProps.Add(New GlbParts.UserProp("is_Calc_Wall_Friction", "", "", "0"))
                dpType.userProps.Add(New GlbParts.UserProp("Solid_Area", "Area", "m2", "0"))
                ' Flow_Rate is the only user prop here with the unit type "Volumetric_Flow_Rate".
                dpType.userProps.Add(New GlbParts.UserProp("Flow_Rate", "Volumetric_Flow_Rate", "GPM", "0"))
                dpType.userProps.Add(New GlbParts.UserProp("is_Flow_Rate_Fixed", "", "", "0"))
                dpType.userProps.Add(New GlbParts.UserProp("Pressure_Change", "Pressure", "atm", "0"))
                dpType.userProps.Add(New GlbParts.UserProp("is_Pressure_Change_Fixed", "", "", "0"))

            End If
            ' The file is written only after ports, solver props, form layout and user props are
            ' all complete. An exception anywhere earlier means no file is written.
            dpType.SaveToFile(filePath_)
            ' The caller receives the same object that was just written to disk.
            Return dpType
        End Function

        ''' <summary>
        ''' Builds a variant of the flow bar. It has only the two end ports, no centre port. Its
        ''' solid-side properties have fixed solver expressions, and External_Element_ID can be
        ''' edited.
        ''' </summary>
        Public Shared Function Create_EFlowBar(ByVal filePath_ As String) As GlbParts.DynaPartType

            ' This variant sets prtType to FlowBar as well, so the saved part is typed the same as
            ' Create_FlowBar's.
            Dim dpType As GlbParts.DynaPartType = New GlbParts.DynaPartType()
            dpType.prtType = GlbParts.PartTypeEnum.FlowBar
            dpType.name = GlbUtility.Util.getNameFromFileName(filePath_, False)
            Dim prtType As FlowBarPart = New FlowBarPart(dpType.name)
            dpType.filePath = filePath_
            ' The form must exist before the With block below fills it.
            dpType.adsimForm = New GlbForms.ADSimFormProps

            ' Declared here but assigned only after the props are built, so that its pen colour
            ' can be set before the graphic is attached.
            Dim grphrep As GlbParts.Part.GraphicalFlow
            ' Looking up the first configured temperature unit fails if none are configured.
            Dim defUnit As String = GlbInterfaceSetup.iSetup.units.temperatureUnits(0).name

            ' The form is filled before the ports in this variant, which is the reverse of
            ' Create_FlowBar's order.
            With dpType.adsimForm
                .title = dpType.name & " Properties"
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Name", "Name", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Number_of_Nodes", "Number of Nodes", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Loss_Coefficient_K", "Loss_Coefficient_K", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.CheckBox, "is_Calc_Wall_Friction", "is Wall Friction Calculated", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Roughness", "Roughness", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Nusselt", "Nusselt Number", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Heat_Input_Fluid", "Heat Input to Fluid", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Cross_Section_Area", "Cross-Sectional Area", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Wetted_Perimeter", "Wetted Perimeter", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Height_Change", "Height_Change", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Length", "Length", False, ""))
                ' The last control exposes External_Element_ID under the label "External FB ID".
                ' Eleven controls in all; none of the solid-side or flow-rate values has one.
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "External_Element_ID", "External FB ID", False, ""))

            End With
            '
            dpType.id = dpType.getNewID
            ' No image path is used; the graphic comes from grphrep.
            dpType.imgLocation = ""

            ' No port with number 0 is created here. The part has only the end ports numbered 1
            ' and 2.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 100, dpType.NextPortKey, False, _
                                       1, GlbConnections.Port.PortInletOutlet.InletOutlet, _
                                       GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The second end port takes the next key from NextPortKey after the first. With no
            ' centre port, the keys start on the port at (50,100).
            dpType.lstPorts.Add(New GlbConnections.Port(50, 0, dpType.NextPortKey, False, _
                                       2, GlbConnections.Port.PortInletOutlet.InletOutlet, _
                                       GlbConnections.Port.PortShape.Rectangular, "", False))
            '
            ' build solver props and set units if they are necessary
            dpType.solverProps.Add(New GlbParts.SolverProp("Name", "Name", ""))
            ' Number_of_Nodes keeps its own name as its expression, and its user default is "2".
            dpType.solverProps.Add(New GlbParts.SolverProp("Number_of_Nodes", "Number_of_Nodes", ""))
            dpType.solverProps.Add(New GlbParts.SolverProp("Loss_Coefficient_K", "Loss_Coefficient_K", ""))
            dpType.solverProps.Add(New GlbParts.SolverProp("is_Calc_Wall_Friction", "is_Calc_Wall_Friction", ""))
            ' Roughness has an empty unit here, and its user prop below has an empty unit type and
            ' unit as well.
            dpType.solverProps.Add(New GlbParts.SolverProp("Roughness", "Roughness", ""))
            dpType.solverProps.Add(New GlbParts.SolverProp("Nusselt", "Nusselt", ""))
            dpType.solverProps.Add(New GlbParts.SolverProp("Heat_Input_Fluid", "Heat_Input_Fluid", "Watt"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Cross_Section_Area", "Cross_Section_Area", "m2"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Wetted_Perimeter", "Wetted_Perimeter", "Meter"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Height_Change", "Height_Change", "Meter"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Length", "Length", "Meter"))
            ' From here to is_Pressure_Change_Fixed, the second argument is a constant, not the
            ' property's name. None of these properties has a form control or a user prop, so the
            ' user cannot change them.
            dpType.solverProps.Add(New GlbParts.SolverProp("is_Include_Solid", "0", ""))
            ' Mass is a constant "0" but keeps the "kg" unit, so the solver still sees a unit on
            ' the value.
            dpType.solverProps.Add(New GlbParts.SolverProp("Mass", "0", "kg"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Specific_Heat", "0", "J_per_kg_C"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Thermal_Conductivity_k", "0", "W_per_m_K"))
            ' Both temperatures are fixed to "Ambient[<defUnit>]" with defUnit as their unit.
            ' Example: with "Celsius", each expression is "Ambient[Celsius]".
            dpType.solverProps.Add(New GlbParts.SolverProp("Temperature_Fluid", "Ambient[" & defUnit & "]", defUnit))
            dpType.solverProps.Add(New GlbParts.SolverProp("is_Temperature_Fluid_Fixed", "0", ""))
            dpType.solverProps.Add(New GlbParts.SolverProp("Temperature_Solid", "Ambient[" & defUnit & "]", defUnit))
            dpType.solverProps.Add(New GlbParts.SolverProp("is_Temperature_Solid_Fixed", "0", ""))
            dpType.solverProps.Add(New GlbParts.SolverProp("Heat_Input_Solid", "0", "Watt"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Solid_Area", "0", "m2"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Flow_Rate", "0", "GPM"))
            dpType.solverProps.Add(New GlbParts.SolverProp("is_Flow_Rate_Fixed", "0", ""))
            dpType.solverProps.Add(New GlbParts.SolverProp("Pressure_Change", "0", "atm"))
            dpType.solverProps.Add(New GlbParts.SolverProp("is_Pressure_Change_Fixed", "0", ""))

            ' Unlike in Create_FlowBar, the second argument is the property's own name, and the
            ' property has both a form control ("External FB ID") and a user prop.
            dpType.solverProps.Add(New GlbParts.SolverProp("External_Element_ID", "External_Element_ID", ""))

            ' The Name default is an empty string here, whereas the other creators use
            ' dpType.name.
            dpType.userProps.Add(New GlbParts.UserProp("Name", "", "", ""))
            ' There are eleven user props, one for each form control.
            dpType.userProps.Add(New GlbParts.UserProp("Number_of_Nodes", "", "", "2"))
            dpType.userProps.Add(New GlbParts.UserProp("Loss_Coefficient_K", "", "", "0"))
            ' is_Calc_Wall_Friction has a CheckBox control, and "0" is its unchecked default.
            dpType.userProps.Add(New GlbParts.UserProp("is_Calc_Wall_Friction", "", "", "0"))
            dpType.userProps.Add(New GlbParts.UserProp("Roughness", "", "", "0"))
            ' The user props are not in form order: Heat_Input_Fluid is added before Nusselt,
            ' although the form shows Nusselt first.
            dpType.userProps.Add(New GlbParts.UserProp("Heat_Input_Fluid", "Power", "Watt", "0"))
            dpType.userProps.Add(New GlbParts.UserProp("Nusselt", "", "", "0"))
            dpType.userProps.Add(New GlbParts.UserProp("Cross_Section_Area", "Area", "m2", "0"))
            dpType.userProps.Add(New GlbParts.UserProp("Wetted_Perimeter", "Length", "Meter", "0"))
            dpType.userProps.Add(New GlbParts.UserProp("Height_Change", "Length", "Meter", "0"))
            dpType.userProps.Add(New GlbParts.UserProp("Length", "Length", "Meter", "0"))
            ' The "0" default matches the constant that Create_FlowBar gives the same property.
            dpType.userProps.Add(New GlbParts.UserProp("External_Element_ID", "", "", "0"))

            ' The graphic object is configured before it is assigned, so the light grey pen colour
            ' is part of what gets saved.
            grphrep = New GlbParts.Part.GraphicalFlow()
            ' Color here is the System.Drawing colour, not a string such as the "Red" and "Blue"
            ' user props of the port creators.
            grphrep.penColor = Color.LightGray
            ' The configured graphic is assigned just before saving.
            dpType.graphicRep = grphrep
            '
            dpType.SaveToFile(filePath_)
            ' Returns the saved object.
            Return dpType
        End Function

#End Region

#Region " ENDPOINT "

        ''' <summary>
        ''' Builds an end-point part with one InletOutlet port at the centre.
        ''' </summary>
        Public Shared Function Create_Endpoint(ByVal filePath_ As String) As GlbParts.DynaPartType

            ' A new DynaPartType holds the end point's single port, its nine solver props and its
            ' eight user props.
            Dim dpType As New GlbParts.DynaPartType
            dpType.prtType = GlbParts.PartTypeEnum.EndPoint
            dpType.name = GlbUtility.Util.getNameFromFileName(filePath_, False)
            Dim prtType As EndPointPart = New EndPointPart(dpType.name)
            dpType.filePath = filePath_
            dpType.adsimForm = New GlbForms.ADSimFormProps
            ' The first configured temperature unit sets both the Temperature solver unit and the
            ' ambient default below.
            Dim defUnit As String = GlbInterfaceSetup.iSetup.units.temperatureUnits(0).name
            '
            With dpType.adsimForm
                ' The title is built from the file-derived name.
                .title = dpType.name & " Properties"
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Name", "Name", False, ""))
                ' Each fixed flag gets a CheckBox and each value a TextBox, with the flag directly
                ' above its value.
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.CheckBox, "is_Temperature_Fixed", "is Temperature Fixed", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Temperature", "Temperature", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.CheckBox, "is_Velocity_Fixed", "is Velocity Fixed", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Velocity", "Velocity", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.CheckBox, "is_Pressure_Fixed", "is Pressure Fixed", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Pressure", "Pressure", False, ""))
                ' Flow_Resistance is the last control, giving eight in all.
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Flow_Resistance", "Flow Resistance", False, ""))
            End With
            '
            dpType.id = dpType.getNewID
            ' No image path is used; the graphic is the GraphicalIcon assigned later.
            dpType.imgLocation = ""

            ' The single port uses False and number 1, not the True and 0 that the flow-bar centre
            ' port uses.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 50, dpType.NextPortKey, False, _
                                       1, GlbConnections.Port.PortInletOutlet.InletOutlet, _
                                       GlbConnections.Port.PortShape.Rectangular, "", False))
            '
            dpType.solverProps.Add(New GlbParts.SolverProp("Name", "Name", ""))
            ' "External" has a fixed expression of "1" and no form control or user prop, so it
            ' cannot be edited from the form.
            dpType.solverProps.Add(New GlbParts.SolverProp("External", "1", ""))
            ' The flags keep their own names as expressions, so the solver reads the user's
            ' checkbox value.
            dpType.solverProps.Add(New GlbParts.SolverProp("is_Temperature_Fixed", "is_Temperature_Fixed", ""))
            ' Temperature uses defUnit here and in its user prop, so the two units agree.
            dpType.solverProps.Add(New GlbParts.SolverProp("Temperature", "Temperature", defUnit))
            dpType.solverProps.Add(New GlbParts.SolverProp("is_Velocity_Fixed", "is_Velocity_Fixed", ""))
            ' Velocity is in "m_per_s" in both lists. The user prop's unit type is given in lower
            ' case as "velocity".
            dpType.solverProps.Add(New GlbParts.SolverProp("Velocity", "Velocity", "m_per_s"))
            dpType.solverProps.Add(New GlbParts.SolverProp("is_Pressure_Fixed", "is_Pressure_Fixed", ""))
            ' Pressure is in "atm", the same unit Create_FlowBar uses for Pressure_Change.
            dpType.solverProps.Add(New GlbParts.SolverProp("Pressure", "Pressure", "atm"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Flow_Resistance", "Flow_Resistance", ""))

            '
            dpType.userProps.Add(New GlbParts.UserProp("Name", "", "", dpType.name))
            ' Temperature and pressure start as fixed ("1") and velocity as free ("0"). A new end
            ' point therefore pins temperature and pressure until the user unchecks them.
            dpType.userProps.Add(New GlbParts.UserProp("is_Temperature_Fixed", "", "", "1"))
            ' The default is an ambient expression in defUnit, like the flow-bar temperature
            ' defaults.
            dpType.userProps.Add(New GlbParts.UserProp("Temperature", "Temperature", defUnit, "Ambient[" & defUnit & "]"))
            dpType.userProps.Add(New GlbParts.UserProp("is_Velocity_Fixed", "", "", "0"))
            ' Velocity starts at "0", and its fixed flag starts at "0" as well.
            dpType.userProps.Add(New GlbParts.UserProp("Velocity", "velocity", "m_per_s", "0"))
            dpType.userProps.Add(New GlbParts.UserProp("is_Pressure_Fixed", "", "", "1"))
            ' Pressure starts at "0" atm while is_Pressure_Fixed starts at "1", so a new end point
            ' holds that value fixed.
            dpType.userProps.Add(New GlbParts.UserProp("Pressure", "Pressure", "atm", "0"))
            ' Flow_Resistance is unitless in both the solver and user props.
            dpType.userProps.Add(New GlbParts.UserProp("Flow_Resistance", "", "", "0"))
            '
            dpType.graphicRep = New GlbParts.Part.GraphicalIcon(40, 40)
            '
            dpType.SaveToFile(filePath_)
            ' Returns the saved end-point definition.
            Return dpType
        End Function

#End Region

#Region " MIDPOINT "
        ''' <summary>
        ''' Builds a mid-point part with one centre port and two resistance properties.
        ''' </summary>
        Public Shared Function Create_Midpoint(ByVal filePath_ As String) As GlbParts.DynaPartType

            ' A new DynaPartType is built for a mid-point part.
            Dim dpType As New GlbParts.DynaPartType
            dpType.prtType = GlbParts.PartTypeEnum.MidPoint
            dpType.name = GlbUtility.Util.getNameFromFileName(filePath_, False)
            ' The MidPointPart is built from the same file-derived name as dpType.
            Dim prtType As MidPointPart = New MidPointPart(dpType.name)
            dpType.filePath = filePath_
            dpType.adsimForm = New GlbForms.ADSimFormProps
            With dpType.adsimForm
                ' The title is built from the file-derived name.
                .title = dpType.name & " Properties"
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Name", "Name", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Flow_Resistance", "Flow Resistance", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Thermal_Resistance", "Thermal Resistance", False, ""))

            End With
            '
            dpType.id = dpType.getNewID
            ' No image path is used; the 20 by 20 icon supplies the graphic.
            dpType.imgLocation = ""

            ' A single centre port at (50,50) with False and number 1, the same combination
            ' Create_Endpoint uses.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 50, dpType.NextPortKey, False, _
                                       1, GlbConnections.Port.PortInletOutlet.InletOutlet, _
                                       GlbConnections.Port.PortShape.Rectangular, "", False))
            '
            dpType.solverProps.Add(New GlbParts.SolverProp("Flow_Resistance", "Flow_Resistance", ""))
            ' No "Name" solver prop is added here, even though Name is in the form controls and
            ' the user props.
            dpType.solverProps.Add(New GlbParts.SolverProp("Thermal_Resistance", "Thermal_Resistance", "C_per_W"))

            ' Name defaults to the file-derived part name.
            dpType.userProps.Add(New GlbParts.UserProp("Name", "", "", dpType.name))
            dpType.userProps.Add(New GlbParts.UserProp("Flow_Resistance", "", "", "0"))
            ' Thermal_Resistance uses "C_per_W" in both its solver and user props, with the user
            ' unit type "Resistance".
            dpType.userProps.Add(New GlbParts.UserProp("Thermal_Resistance", "Resistance", "C_per_W", "0"))
            '
            dpType.graphicRep = New GlbParts.Part.GraphicalIcon(20, 20)
            '
            dpType.SaveToFile(filePath_)
            ' Returns the saved mid-point definition.
            Return dpType
        End Function
#End Region

#Region " THERMAL PORT "

        ''' <summary>
        ''' Builds a thermal port. The solver props come from ThermalPortPart.Properties(), and the
        ''' user props are listed by hand.
        ''' </summary>
        Public Shared Function Create_ThermalPort(ByVal filePath_ As String) As GlbParts.DynaPartType

            ' A new DynaPartType is built for a thermal port.
            Dim dpType As GlbParts.DynaPartType = New GlbParts.DynaPartType()
            dpType.prtType = GlbParts.PartTypeEnum.ThermalPort
            dpType.name = GlbUtility.Util.getNameFromFileName(filePath_, False)
            ' Unlike several other creators, this instance is used: its Properties() drives the
            ' solver-prop loop below.
            Dim prtType As ThermalPortPart = New ThermalPortPart(dpType.name)
            dpType.filePath = filePath_
            dpType.adsimForm = New GlbForms.ADSimFormProps

            '
            Dim units As String = GlbInterfaceSetup.iSetup.units.temperatureUnits(0).name

            ' The form is filled by hand, not by the Properties() loop, so a name added to
            ' ThermalPortPart gets no control until it is listed here.
            With dpType.adsimForm
                .title = dpType.name & " Properties"
                ' Every control is a TextBox except is_Temperature_Fixed, which is a CheckBox.
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Name", "Name", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "SolverID", "Solver ID", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Mass", "Mass", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Specific_Heat", "Specific Heat", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Heat_Input", "Heat Input", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.CheckBox, "is_Temperature_Fixed", "is Temperature Fixed", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Temperature", "Temperature", False, ""))
                ' The location and appearance fields are plain text boxes, and their labels repeat
                ' the keys.
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "X_Location", "X_Location", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Y_Location", "Y_Location", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Color", "Color", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Shape", "Shape", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Description", "Description", False, ""))
            End With
            '
            dpType.id = dpType.getNewID
            ' No image path is used; the graphic is a 20 by 20 icon.
            dpType.imgLocation = ""

            ' This single port uses True and number 0, like the flow-bar centre port.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 50, dpType.NextPortKey, True, _
                                       0, GlbConnections.Port.PortInletOutlet.InletOutlet, _
                                       GlbConnections.Port.PortShape.Rectangular, "", False))
            '
            For Each pName As String In prtType.Properties
                ' Every property starts with its own name as the second argument and no unit. The
                ' four calls below set units by name, so those names must appear in Properties().
                dpType.solverProps.Add(New GlbParts.SolverProp(pName, pName, ""))
            Next
            ' The unit calls must follow the loop because setSpropUnit looks up a prop that
            ' already exists.
            PartTypes.setSpropUnit(dpType, "Mass", "kg")
            ' Specific_Heat uses "J_per_kg_C", the same unit as Create_Capacitance.
            PartTypes.setSpropUnit(dpType, "Specific_Heat", "J_per_kg_C")
            ' units is temperatureUnits(0), so the Temperature solver unit follows the first
            ' configured temperature unit.
            PartTypes.setSpropUnit(dpType, "Temperature", units)
            ' Heat_Input takes "Watt". The other eight props keep the blank unit from the loop.
            PartTypes.setSpropUnit(dpType, "Heat_Input", "Watt")
            '
            dpType.userProps.Add(New GlbParts.UserProp("Name", "", "", dpType.name))
            ' The user props are added in a different order from Properties(). Every Properties()
            ' name gets a user entry. The defaults place the port at 50,50, coloured red.
            dpType.userProps.Add(New GlbParts.UserProp("Mass", "Mass", "kg", "0"))
            ' The unit type "Specific_Heat" pairs with "J_per_kg_C", matching the solver unit.
            dpType.userProps.Add(New GlbParts.UserProp("Specific_Heat", "Specific_Heat", "J_per_kg_C", "0"))
            dpType.userProps.Add(New GlbParts.UserProp("Temperature", "Temperature", units, "Ambient[" & units & "]"))
            dpType.userProps.Add(New GlbParts.UserProp("is_Temperature_Fixed", "", "", "0"))
            dpType.userProps.Add(New GlbParts.UserProp("Heat_Input", "Power", "Watt", "0"))
            ' The colour default is the text "Red", a string name and not a Color value.
            dpType.userProps.Add(New GlbParts.UserProp("Color", "", "", "Red"))
            dpType.userProps.Add(New GlbParts.UserProp("Description", "", "", ""))
            dpType.userProps.Add(New GlbParts.UserProp("Shape", "", "", "0"))
            dpType.userProps.Add(New GlbParts.UserProp("X_Location", "", "", "50"))
            dpType.userProps.Add(New GlbParts.UserProp("Y_Location", "", "", "50"))
            ' SolverID starts empty, so a new port has no solver ID until the user enters one.
            dpType.userProps.Add(New GlbParts.UserProp("SolverID", "", "", ""))
            '

            dpType.graphicRep = New GlbParts.Part.GraphicalIcon(20, 20)
            ' Saving happens after the graphic is set, so the icon is part of the saved file.
            dpType.SaveToFile(filePath_)
            Return dpType
        End Function

#End Region

#Region " FLOW PORT "

        ''' <summary>
        ''' Builds a flow port. Every property gets a TextBox control and a unitless solver prop,
        ''' taken straight from FlowPortPart.Properties().
        ''' </summary>
        Public Shared Function Create_FlowPort(ByVal filePath_ As String) As GlbParts.DynaPartType

            ' A new DynaPartType is built for a flow port.
            Dim dpType As GlbParts.DynaPartType = New GlbParts.DynaPartType()
            dpType.prtType = GlbParts.PartTypeEnum.FlowPort
            dpType.name = GlbUtility.Util.getNameFromFileName(filePath_, False)
            ' Its Properties() is read twice below, once for the controls and once for the solver
            ' props.
            Dim prtType As FlowPortPart = New FlowPortPart(dpType.name)
            dpType.filePath = filePath_
            dpType.adsimForm = New GlbForms.ADSimFormProps

            '
            With dpType.adsimForm
                .title = dpType.name & " Properties"
                ' Declared outside the loop. VB's For Each reuses it on each pass.
                Dim pName As String
                ' Inlet_Outlet, Color and Shape also become free-text boxes here, because this
                ' loop does not use a control-type lookup.
                For Each pName In prtType.Properties
                    ' The label equals the key, so the form shows raw names such as
                    ' "Inlet_Outlet".
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.TextBox, pName, pName, False, ""))
                Next
            End With
            '
            dpType.id = dpType.getNewID
            ' No image path is used; the graphic is a 20 by 20 icon.
            dpType.imgLocation = ""
            ' This single centre port pairs False with number 0, a combination no other creator in
            ' this module uses.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 50, dpType.NextPortKey, False, _
                       0, GlbConnections.Port.PortInletOutlet.InletOutlet, _
                       GlbConnections.Port.PortShape.Rectangular, "", False))
            '
            Dim pName_ As String
            ' No units are set afterwards, so all flow-port solver props stay unitless.
            For Each pName_ In prtType.Properties
                ' Each name is its own expression, so the solver reads the user value for every
                ' flow-port property.
                dpType.solverProps.Add(New GlbParts.SolverProp(pName_, pName_, ""))
            Next

            ' The default colour is blue, where the thermal port's is red. Inlet_Outlet and Shape
            ' start at "0".
            dpType.userProps.Add(New GlbParts.UserProp("Name", "", "", dpType.name))
            ' "Blue" is a colour name stored as plain text.
            dpType.userProps.Add(New GlbParts.UserProp("Color", "", "", "Blue"))
            dpType.userProps.Add(New GlbParts.UserProp("Description", "", "", ""))
            dpType.userProps.Add(New GlbParts.UserProp("Inlet_Outlet", "", "", "0"))
            dpType.userProps.Add(New GlbParts.UserProp("Shape", "", "", "0"))
            dpType.userProps.Add(New GlbParts.UserProp("X_Location", "", "", "50"))
            dpType.userProps.Add(New GlbParts.UserProp("Y_Location", "", "", "50"))
            ' SolverID starts empty, as it does on the thermal port.
            dpType.userProps.Add(New GlbParts.UserProp("SolverID", "", "", ""))
            '
            dpType.graphicRep = New GlbParts.Part.GraphicalIcon(20, 20)
            '
            dpType.SaveToFile(filePath_)
            ' Returns the saved flow-port definition.
            Return dpType
        End Function

#End Region

#Region " COMPLEX "

        ''' <summary>
        ''' Builds a complex part in memory only. It creates no ports and no solver props, and it
        ''' does not save to a file.
        ''' </summary>
        Public Shared Function Create_Complex(Optional ByVal Name_ As String = "") As GlbParts.DynaPartType

            ' The names are reversed from the other creators: dpType holds the ComplexPart, and
            ' dptGS is the DynaPartType that is returned.
            Dim dpType As ComplexPart
            ' This DynaPartType is the object returned to the caller.
            Dim dptGS As GlbParts.DynaPartType = New GlbParts.DynaPartType()

            ' prtType is set to Complex before the name is chosen.
            dptGS.prtType = GlbParts.PartTypeEnum.Complex
            ' An empty Name_ falls back to the name taken from the current model's file name.
            If Name_ = "" Then
                ' With no name given, GlbMain.CMod.fileName must already be set, because the name
                ' is derived from it.
                dptGS.name = GlbUtility.Util.getNameFromFileName(GlbMain.CMod.fileName, False)
            Else
                ' A non-empty Name_ is used exactly as given, with no trimming or checks.
                dptGS.name = Name_
            End If
            ' The ComplexPart gets the same name that was chosen for dptGS.
            dpType = New ComplexPart(dptGS.name)
            ' filePath is the current model's file, not a separate part file, even when Name_ is
            ' given.
            dptGS.filePath = GlbMain.CMod.fileName
            ' The form is created so that the Name control can be added.
            dptGS.adsimForm = New GlbForms.ADSimFormProps
            '
            With dptGS.adsimForm
                ' The title uses whichever name was chosen above.
                .title = dptGS.name & " Properties"
                ' Name is the only control on the form.
                .partControls.Add(New GlbForms.PartControl( _
                         GlbForms.ControlType.TextBox, "Name", "Name", _
                         False, ""))
            End With
            '
            dptGS.id = dptGS.getNewID
            ' No image path is used; the graphic is a 40 by 40 icon.
            dptGS.imgLocation = ""
            ' The Name user prop defaults to the chosen name. No solver prop is created for it.
            dptGS.userProps.Add(New GlbParts.UserProp("Name", "", "", dptGS.name))
            '
            dptGS.graphicRep = New GlbParts.Part.GraphicalIcon(40, 40)
            ' This is the only creator shown that sets partVersion.
            dptGS.partVersion = GlbUtility.Util.GetVersion()
            ' The object is only returned. Nothing in this method writes it to disk.
            Return dptGS
        End Function

#End Region

#Region " RESISTANCE "

        ''' <summary>
        ''' Builds a resistance part with two corner ports. Its solver props and user props are
        ''' generated from ResistancePart.Properties().
        ''' </summary>
        Public Shared Function Create_Resistance(ByVal filePath_ As String) As GlbParts.DynaPartType

            ' A new DynaPartType is built for a resistance part.
            Dim dpType As GlbParts.DynaPartType = New GlbParts.DynaPartType()
            dpType.prtType = GlbParts.PartTypeEnum.Resistance
            dpType.name = GlbUtility.Util.getNameFromFileName(filePath_, False)
            ' Properties() of this instance drives all three prop loops below.
            Dim prtType As ResistancePart = New ResistancePart(dpType.name)
            dpType.filePath = filePath_
            dpType.adsimForm = New GlbForms.ADSimFormProps

            '
            With dpType.adsimForm
                ' The title is built from the file-derived name.
                .title = dpType.name & " Properties"
                Dim strName As String
                ' Each name becomes a TextBox labelled with its own key, so the form shows "Name"
                ' and "Resistance".
                For Each strName In prtType.Properties
                    .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.TextBox, strName, strName, False, ""))
                Next
            End With
            '
            dpType.id = dpType.getNewID
            ' No image path is used; the graphic is GraphicalResist.
            dpType.imgLocation = ""

            ' The ports are at opposite corners, (0,0) and (100,100). Both use True, with numbers
            ' 1 and 2, and there is no port number 0.
            dpType.lstPorts.Add(New GlbConnections.Port(0, 0, dpType.NextPortKey, True, 1, GlbConnections.Port.PortInletOutlet.InletOutlet, _
                                       GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The second port takes the next key from NextPortKey after the one at (0,0).
            dpType.lstPorts.Add(New GlbConnections.Port(100, 100, dpType.NextPortKey, True, 2, GlbConnections.Port.PortInletOutlet.InletOutlet, _
                                       GlbConnections.Port.PortShape.Rectangular, "", False))
            '
            Dim pName As String
            ' pName is declared outside the loop, which is the same pattern as the form loop
            ' above.
            For Each pName In prtType.Properties
                ' Both solver props start without a unit. setSpropUnit then fills in Resistance's
                ' unit.
                dpType.solverProps.Add(New GlbParts.SolverProp(pName, pName, ""))
            Next
            ' Must run after the solver-prop loop so that the "Resistance" prop exists to be
            ' found.
            setSpropUnit(dpType, "Resistance", "C_per_W")
            '
            For Each strName As String In prtType.Properties
                ' Every user prop starts with an empty value and no unit. The lines below fill in
                ' the unit for Resistance and the value for Name.
                dpType.userProps.Add(New GlbParts.UserProp(strName, "", "", ""))
            Next
            '
            setUpropUnit(dpType, "Resistance", "resistance", "C_per_W")
            ' Name is looked up again rather than created with its value, because the loop above
            ' already created it blank.
            Dim userProp As GlbParts.UserProp = GlbUtility.Util.getUPropFromList("Name", dpType.userProps)
            ' Writing to the prop returned by the lookup changes the entry inside
            ' dpType.userProps, because UserProp is used here as a reference to that entry.
            userProp.value = dpType.name

            '
            dpType.graphicRep = New GlbParts.Part.GraphicalResist
            '
            dpType.SaveToFile(filePath_)
            ' Returns the saved resistance definition.
            Return dpType
        End Function

#End Region

#Region " CAPACITANCE "

        ''' <summary>
        ''' Builds a capacitance part. The solver props and user props come from
        ''' CapacitancePart.Properties() and are then adjusted by name.
        ''' </summary>
        Public Shared Function Create_Capacitance(ByVal filePath_ As String) As GlbParts.DynaPartType

            ' A new DynaPartType is built for a capacitance part.
            Dim dpType As GlbParts.DynaPartType = New GlbParts.DynaPartType()
            dpType.prtType = GlbParts.PartTypeEnum.Capacitance
            dpType.name = GlbUtility.Util.getNameFromFileName(filePath_, False)
            ' Properties() of this instance feeds the solver-prop and user-prop loops.
            Dim prtType As CapacitancePart = New CapacitancePart(dpType.name)
            dpType.filePath = filePath_
            dpType.adsimForm = New GlbForms.ADSimFormProps

            '
            Dim units As String = GlbInterfaceSetup.iSetup.units.temperatureUnits(0).name

            ' The form is filled by hand in its own order, not from Properties().
            With dpType.adsimForm
                .title = dpType.name & " Properties"
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Name", "Name", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Mass", "Mass", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Specific_Heat", "Specific Heat", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Heat_Input", "Heat Input", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.CheckBox, "is_Temperature_Fixed", "is Temperature Fixed", False, ""))
                .partControls.Add(New GlbForms.PartControl( _
                    GlbForms.ControlType.TextBox, "Temperature", "Temperature", False, ""))
            End With
            '
            dpType.id = dpType.getNewID
            dpType.imgLocation = ""
            ' A single centre port uses True with number 0, like the flow-bar centre port.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 50, dpType.NextPortKey, True, _
                                       0, GlbConnections.Port.PortInletOutlet.InletOutlet, _
                                       GlbConnections.Port.PortShape.Rectangular, "", False))
            '
            Dim pName As String
            ' Six blank-unit solver props are created, and the unit calls after the loop then fill
            ' in four of them.
            For Each pName In prtType.Properties
                dpType.solverProps.Add(New GlbParts.SolverProp(pName, pName, ""))
            Next
            '
            setSpropUnit(dpType, "Mass", "kg")
            ' These calls can only run after the loop above, because setSpropUnit finds the prop
            ' by name.
            setSpropUnit(dpType, "Specific_Heat", "J_per_kg_C")
            ' units is temperatureUnits(0), the first configured temperature unit.
            setSpropUnit(dpType, "Temperature", units)
            ' Heat_Input is set to "Watt". Name and is_Temperature_Fixed stay unitless.
            setSpropUnit(dpType, "Heat_Input", "Watt")
            ' The user props start blank. Only Name, Temperature and the units are filled in
            ' below, so Mass, Specific_Heat, Heat_Input and is_Temperature_Fixed keep empty
            ' values.
            For Each onePName As String In prtType.Properties
                ' Six user props are created with an empty type, unit and value.
                dpType.userProps.Add(New GlbParts.UserProp(onePName, "", "", ""))
            Next
            '
            Dim userProp As GlbParts.UserProp = _
            GlbUtility.Util.getUPropFromList("Name", dpType.userProps)
            ' The Name user prop is found after the loop and given the file-derived name.
            userProp.value = dpType.name
            '
            setUpropUnit(dpType, "Mass", "Mass", "kg")
            ' The call is setUpropUnit(dpType, name, unit type, unit). Here the unit type is
            ' "Specific_Heat" and the unit is "J_per_kg_C".
            setUpropUnit(dpType, "Specific_Heat", "Specific_Heat", "J_per_kg_C")
            ' The user's temperature unit matches the solver's, since both use units.
            setUpropUnit(dpType, "Temperature", "Temperature", units)
            ' The Temperature value is set after its unit, and both use the same units string.
            ' Example: with "Celsius", the value becomes "Ambient[Celsius]".
            userProp = GlbUtility.Util.getUPropFromList("Temperature", dpType.userProps)
            ' The returned prop is written in place, so the value is stored in dpType.userProps.
            userProp.value = "Ambient[" & units & "]"
            ' Heat_Input's user unit type is "Power", in watts, which agrees with the solver unit
            ' set above.
            setUpropUnit(dpType, "Heat_Input", "Power", "Watt")
            '
            dpType.graphicRep = New GlbParts.Part.GraphicalIcon(40, 40)
            '
            dpType.SaveToFile(filePath_)
            ' Returns the saved capacitance definition.
            Return dpType
        End Function

#End Region

#Region " INLETOUTLETTHERMO "

        ''' <summary>
        ''' Builds the inlet/outlet thermodynamic-state part. Its solver units are fixed strings,
        ''' such as "Pa" and "Celsius", not the first configured temperature unit.
        ''' </summary>
        Public Shared Function Create_InletOutletThermo(ByVal filePath_ As String) As GlbParts.DynaPartType

            ' A new DynaPartType is built for the inlet/outlet thermodynamic part.
            Dim dpType As GlbParts.DynaPartType = New GlbParts.DynaPartType()
            dpType.prtType = GlbParts.PartTypeEnum.InletOutletThermo
            dpType.name = GlbUtility.Util.getNameFromFileName(filePath_, False)
            ' The InletOutletThermoPart is built from the file-derived name. Its Properties() is
            ' not looped over here.
            Dim prtType As InletOutletThermoPart = New InletOutletThermoPart(dpType.name)
            dpType.filePath = filePath_
            dpType.adsimForm = New GlbForms.ADSimFormProps
            '
            dpType.id = dpType.getNewID
            ' No image path is used; the graphic is a 40 by 40 icon.
            dpType.imgLocation = ""
            '
            dpType.lstPorts.Add(New GlbConnections.Port(50, 50, dpType.NextPortKey, False, 1, _
                                       GlbConnections.Port.PortInletOutlet.InletOutlet, _
                                       GlbConnections.Port.PortShape.Rectangular, "", False))
            '
            '
            With dpType.adsimForm
                ' The title is built from the file-derived name.
                .title = dpType.name & " Properties"
                ' Name is a required control.
                .partControls.Add(New GlbForms.PartControl( _
                        GlbForms.ControlType.TextBox, "Name", "Name", False, ""))
                ' Mass_Flow_Rate is required, with a user default of "1".
                .partControls.Add(New GlbForms.PartControl( _
                      GlbForms.ControlType.TextBox, "Mass_Flow_Rate", "Mass Flow Rate", False, ""))
                ' Controls passed True in the fourth argument are optional. Name, Mass_Flow_Rate
                ' and Elevation are the required ones.
                .partControls.Add(New GlbForms.PartControl( _
                      GlbForms.ControlType.TextBox, "Cross_Section_Area", "Cross-Section Area", True, ""))
                ' Perimeter is optional, like Cross_Section_Area just above it.
                .partControls.Add(New GlbForms.PartControl( _
                      GlbForms.ControlType.TextBox, "Perimeter", "Perimeter", True, ""))
                .partControls.Add(New GlbForms.PartControl( _
                      GlbForms.ControlType.TextBox, "Elevation", "Elevation", False, ""))
                ' From Pressure to Quality, all seven state values are optional text boxes.
                .partControls.Add(New GlbForms.PartControl( _
                      GlbForms.ControlType.TextBox, "Pressure", "Pressure", True, ""))
                .partControls.Add(New GlbForms.PartControl( _
                      GlbForms.ControlType.TextBox, "Temperature", "Temperature", True, ""))
                .partControls.Add(New GlbForms.PartControl( _
                      GlbForms.ControlType.TextBox, "Internal_Energy", "Internal Energy", True, ""))
                .partControls.Add(New GlbForms.PartControl( _
                      GlbForms.ControlType.TextBox, "Enthalpy", "Enthalpy", True, ""))
                .partControls.Add(New GlbForms.PartControl( _
                      GlbForms.ControlType.TextBox, "Entropy", "Entropy", True, ""))
                .partControls.Add(New GlbForms.PartControl( _
                      GlbForms.ControlType.TextBox, "Density", "Density", True, ""))
                ' Quality is the last of the twelve controls.
                .partControls.Add(New GlbForms.PartControl( _
                      GlbForms.ControlType.TextBox, "Quality", "Quality", True, ""))

            End With
            '
            dpType.solverProps.Add(New GlbParts.SolverProp("Name", "Name", ""))
            ' Mass_Flow_Rate is in "kg_per_s", the same unit the TC creators use for their port
            ' mass flows.
            dpType.solverProps.Add(New GlbParts.SolverProp("Mass_Flow_Rate", "Mass_Flow_Rate", "kg_per_s"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Cross_Section_Area", "Cross_Section_Area", "m2"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Perimeter", "Perimeter", "Meter"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Elevation", "Elevation", "Meter"))
            ' Pressure is in "Pa" here, not the "atm" used by Create_Endpoint and Create_FlowBar.
            dpType.solverProps.Add(New GlbParts.SolverProp("Pressure", "Pressure", "Pa"))
            ' Temperature is fixed to "Celsius" here, whereas the other creators use
            ' temperatureUnits(0).
            dpType.solverProps.Add(New GlbParts.SolverProp("Temperature", "Temperature", "Celsius"))
            ' Internal_Energy and Enthalpy share the unit "J_per_kg".
            dpType.solverProps.Add(New GlbParts.SolverProp("Internal_Energy", "Internal_Energy", "J_per_kg"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Enthalpy", "Enthalpy", "J_per_kg"))
            ' Entropy uses "J_per_kg_C", the same unit string used for specific heat elsewhere.
            dpType.solverProps.Add(New GlbParts.SolverProp("Entropy", "Entropy", "J_per_kg_C"))
            dpType.solverProps.Add(New GlbParts.SolverProp("Density", "Density", "kg_per_m3"))
            ' Quality is unitless.
            dpType.solverProps.Add(New GlbParts.SolverProp("Quality", "Quality", ""))
            '
            dpType.userProps.Add(New GlbParts.UserProp("Name", "", "", dpType.name))
            ' Mass_Flow_Rate defaults to "1" and Elevation to "0". All the optional state values
            ' start empty.
            dpType.userProps.Add(New GlbParts.UserProp("Mass_Flow_Rate", "mass_flow_rate", "kg_per_s", "1"))
            ' Optional values get an empty default, so the form starts them blank.
            ' Cross_Section_Area uses the unit type "area" in lower case.
            dpType.userProps.Add(New GlbParts.UserProp("Cross_Section_Area", "area", "m2", ""))
            dpType.userProps.Add(New GlbParts.UserProp("Perimeter", "length", "Meter", ""))
            ' Elevation is the only geometric value with a numeric default, "0".
            dpType.userProps.Add(New GlbParts.UserProp("Elevation", "length", "Meter", "0"))
            dpType.userProps.Add(New GlbParts.UserProp("Pressure", "pressure", "Pa", ""))
            ' The user temperature is given in "Celsius", which matches the solver unit above.
            dpType.userProps.Add(New GlbParts.UserProp("Temperature", "temperature", "Celsius", ""))
            dpType.userProps.Add(New GlbParts.UserProp("Internal_Energy", "energy_per_mass", "J_per_kg", ""))
            dpType.userProps.Add(New GlbParts.UserProp("Enthalpy", "energy_per_mass", "J_per_kg", ""))
            ' Entropy's unit type is "specific_heat", which matches its "J_per_kg_C" unit.
            dpType.userProps.Add(New GlbParts.UserProp("Entropy", "specific_heat", "J_per_kg_C", ""))
            dpType.userProps.Add(New GlbParts.UserProp("Density", "density", "kg_per_m3", ""))
            ' Quality is unitless and starts empty.
            dpType.userProps.Add(New GlbParts.UserProp("Quality", "", "", ""))
            '
            dpType.graphicRep = New GlbParts.Part.GraphicalIcon(40, 40)

            ' Saved after the graphic is assigned.
            dpType.SaveToFile(filePath_)
            ' Returns the saved definition.
            Return dpType
        End Function



#End Region

#Region " COMPRESSOR TYPE "

        ''' <summary>
        ''' Builds a compressor with a centre port, an inlet at the bottom and an outlet at the top.
        ''' Every property except Name is added as optional with an empty default.
        ''' </summary>
        Public Shared Function Create_Compressor(ByVal filePath_ As String) As GlbParts.DynaPartType

            ' A new DynaPartType is built for a compressor.
            Dim dpType As GlbParts.DynaPartType = New GlbParts.DynaPartType()
            dpType.prtType = GlbParts.PartTypeEnum.Compressor
            dpType.name = GlbUtility.Util.getNameFromFileName(filePath_, False)
            ' The CompressorPart is built from the file-derived name. This method adds its
            ' properties one call at a time and does not read its Properties().
            Dim prtType As CompressorPart = New CompressorPart(dpType.name)
            dpType.filePath = filePath_
            dpType.adsimForm = New GlbForms.ADSimFormProps

            '
            dpType.id = dpType.getNewID
            ' No image path is used; the graphic is a 40 by 40 icon.
            dpType.imgLocation = ""
            '
            dpType.lstPorts.Add(New GlbConnections.Port(50, 50, dpType.NextPortKey, True, 0,
                                                        GlbConnections.Port.PortInletOutlet.InletOutlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' Unlike the flow bar, the end ports here are directional: number 1 is the Inlet at
            ' (50,100) and number 2 is the Outlet at (50,0).
            dpType.lstPorts.Add(New GlbConnections.Port(50, 100, dpType.NextPortKey, False, 1,
                                                        GlbConnections.Port.PortInletOutlet.Inlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The outlet at (50,0) is numbered 2 and takes the last key from NextPortKey among the
            ' three ports.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 0, dpType.NextPortKey, False, 2,
                                                        GlbConnections.Port.PortInletOutlet.Outlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))

            '
            dpType.adsimForm.title = dpType.name & " Properties"
            '
            '
            AddPctlSpropAndUprop(dpType, "Name", "Name", _
                    GlbForms.ControlType.TextBox, "", "", dpType.name)
            ' Passing True makes the control optional. The unchecked value falls back to the
            ' default "".
            AddPctlSpropAndUprop(dpType, "Heat_Rate", "Heat Rate", _
                    GlbForms.ControlType.TextBox, "Power", "Watt", "", True)
            ' Pressure_Ratio has no unit type or unit, so it is stored as a plain number.
            AddPctlSpropAndUprop(dpType, "Pressure_Ratio", "Pressure Ratio", _
                    GlbForms.ControlType.TextBox, "", "", "", True)
            ' Pressure_Drop is in "Pa" with the unit type "Pressure".
            AddPctlSpropAndUprop(dpType, "Pressure_Drop", "Pressure Drop", _
                    GlbForms.ControlType.TextBox, "Pressure", "Pa", "", True)
            ' Efficiency is unitless.
            AddPctlSpropAndUprop(dpType, "Efficiency", "Efficiency", _
                        GlbForms.ControlType.TextBox, "", "", "", True)
            ' Power is in "Watt", the same unit as Heat_Rate.
            AddPctlSpropAndUprop(dpType, "Power", "Power", _
                        GlbForms.ControlType.TextBox, "Power", "Watt", "", True)
            ' The eight port-side values start here, inlet first. Areas use "m2", and perimeters
            ' and elevations use "Meter".
            AddPctlSpropAndUprop(dpType, "Inlet_Cross_Section_Area", "Inlet Cross Section Area", _
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Perimeter", "Inlet Perimeter", _
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Elevation", "Inlet Elevation", _
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' Mass flow uses the lower-case unit type "mass_flow_rate" with "kg_per_s", matching
            ' Create_InletOutletThermo.
            AddPctlSpropAndUprop(dpType, "Inlet_Mass_Flow_Rate", "Inlet Mass Flow Rate", _
                        GlbForms.ControlType.TextBox, "mass_flow_rate", "kg_per_s", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Cross_Section_Area", "Outlet Cross Section Area", _
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Perimeter", "Outlet Perimeter", _
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Elevation", "Outlet Elevation", _
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' This is the last of the fourteen properties, so each of the three lists ends with
            ' it.
            AddPctlSpropAndUprop(dpType, "Outlet_Mass_Flow_Rate", "Outlet Mass Flow Rate", _
                        GlbForms.ControlType.TextBox, "mass_flow_rate", "kg_per_s", "", True)
            '
            dpType.graphicRep = New GlbParts.Part.GraphicalIcon(40, 40)
            '
            dpType.SaveToFile(filePath_)
            ' Returns the saved compressor definition.
            Return dpType
        End Function

#End Region

#Region " TURBINE TYPE "

        ''' <summary>
        ''' Builds a turbine. Its ports and properties are the same as the compressor's.
        ''' </summary>
        Public Shared Function Create_Turbine(ByVal filePath_ As String) As GlbParts.DynaPartType

            ' A new DynaPartType is built for a turbine. Only prtType and the part class differ
            ' from Create_Compressor.
            Dim dpType As GlbParts.DynaPartType = New GlbParts.DynaPartType()
            dpType.prtType = GlbParts.PartTypeEnum.Turbine
            dpType.name = GlbUtility.Util.getNameFromFileName(filePath_, False)
            ' The TurbinePart gets the file-derived name. Its Properties() is not read here.
            Dim prtType As TurbinePart = New TurbinePart(dpType.name)
            dpType.filePath = filePath_
            dpType.adsimForm = New GlbForms.ADSimFormProps

            '
            dpType.id = dpType.getNewID
            ' No image path is used; the graphic is a 40 by 40 icon.
            dpType.imgLocation = ""

            ' The centre port uses True and number 0, with the inlet numbered 1 and the outlet
            ' numbered 2, as in Create_Compressor.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 50, dpType.NextPortKey, True, 0,
                                                        GlbConnections.Port.PortInletOutlet.InletOutlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The inlet sits at the bottom, at (50,100).
            dpType.lstPorts.Add(New GlbConnections.Port(50, 100, dpType.NextPortKey, False, 1,
                                                        GlbConnections.Port.PortInletOutlet.Inlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The outlet sits at the top, at (50,0).
            dpType.lstPorts.Add(New GlbConnections.Port(50, 0, dpType.NextPortKey, False, 2,
                                                        GlbConnections.Port.PortInletOutlet.Outlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))


            '
            dpType.adsimForm.title = dpType.name & " Properties"

            ' Name is the only property that is required and pre-filled, with dpType.name.
            AddPctlSpropAndUprop(dpType, "Name", "Name",
                        GlbForms.ControlType.TextBox, "", "", dpType.name)
            ' Heat_Rate is optional and empty, in "Watt".
            AddPctlSpropAndUprop(dpType, "Heat_Rate", "Heat Rate",
                        GlbForms.ControlType.TextBox, "Power", "Watt", "", True)
            ' Pressure_Ratio is unitless and optional.
            AddPctlSpropAndUprop(dpType, "Pressure_Ratio", "Pressure Ratio",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            AddPctlSpropAndUprop(dpType, "Pressure_Drop", "Pressure Drop",
                        GlbForms.ControlType.TextBox, "Pressure", "Pa", "", True)
            ' Efficiency is unitless. Its empty default leaves it blank on the form.
            AddPctlSpropAndUprop(dpType, "Efficiency", "Efficiency",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            ' Power is in "Watt".
            AddPctlSpropAndUprop(dpType, "Power", "Power",
                        GlbForms.ControlType.TextBox, "Power", "Watt", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Cross_Section_Area", "Inlet Cross Section Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Perimeter", "Inlet Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Elevation", "Inlet Elevation",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' The inlet mass flow is in "kg_per_s".
            AddPctlSpropAndUprop(dpType, "Inlet_Mass_Flow_Rate", "Inlet Mass Flow Rate",
                        GlbForms.ControlType.TextBox, "mass_flow_rate", "kg_per_s", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Cross_Section_Area", "Outlet Cross Section Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Perimeter", "Outlet Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Elevation", "Outlet Elevation",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' The fourteenth and last property.
            AddPctlSpropAndUprop(dpType, "Outlet_Mass_Flow_Rate", "Outlet Mass Flow Rate",
                        GlbForms.ControlType.TextBox, "mass_flow_rate", "kg_per_s", "", True)
            '
            dpType.graphicRep = New GlbParts.Part.GraphicalIcon(40, 40)
            '
            dpType.SaveToFile(filePath_)
            ' Returns the saved turbine definition.
            Return dpType
        End Function

#End Region

#Region " PUMP TYPE "

        ''' <summary>
        ''' Builds a pump. Its ports and properties are the same as the compressor's and the
        ''' turbine's.
        ''' </summary>
        Public Shared Function Create_Pump(ByVal filePath_ As String) As GlbParts.DynaPartType

            ' A new DynaPartType is built for a pump, with the same ports and properties as the
            ' compressor.
            Dim dpType As GlbParts.DynaPartType = New GlbParts.DynaPartType()
            dpType.prtType = GlbParts.PartTypeEnum.Pump
            dpType.name = GlbUtility.Util.getNameFromFileName(filePath_, False)
            ' The PumpPart gets the file-derived name. Its Properties() is not read here.
            Dim prtType As PumpPart = New PumpPart(dpType.name)
            dpType.filePath = filePath_
            dpType.adsimForm = New GlbForms.ADSimFormProps

            '
            dpType.id = dpType.getNewID
            ' No image path is used; the graphic is a 40 by 40 icon.
            dpType.imgLocation = ""

            ' The centre port at (50,50), with True and number 0.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 50, dpType.NextPortKey, True, 0,
                                                        GlbConnections.Port.PortInletOutlet.InletOutlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The inlet at the bottom is numbered 1.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 100, dpType.NextPortKey, False, 1,
                                                        GlbConnections.Port.PortInletOutlet.Inlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The outlet at the top is numbered 2.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 0, dpType.NextPortKey, False, 2,
                                                        GlbConnections.Port.PortInletOutlet.Outlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))


            '
            dpType.adsimForm.title = dpType.name & " Properties"

            ' Name is required and starts with the file-derived name. It is added first, so it
            ' heads the form and both prop lists.
            AddPctlSpropAndUprop(dpType, "Name", "Name",
                        GlbForms.ControlType.TextBox, "", "", dpType.name)
            ' Heat_Rate is in "Watt" and optional.
            AddPctlSpropAndUprop(dpType, "Heat_Rate", "Heat Rate",
                        GlbForms.ControlType.TextBox, "Power", "Watt", "", True)
            AddPctlSpropAndUprop(dpType, "Pressure_Ratio", "Pressure Ratio",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            ' Pressure_Drop is in "Pa".
            AddPctlSpropAndUprop(dpType, "Pressure_Drop", "Pressure Drop",
                        GlbForms.ControlType.TextBox, "Pressure", "Pa", "", True)
            AddPctlSpropAndUprop(dpType, "Efficiency", "Efficiency",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            ' Power is in "Watt".
            AddPctlSpropAndUprop(dpType, "Power", "Power",
                        GlbForms.ControlType.TextBox, "Power", "Watt", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Cross_Section_Area", "Inlet Cross Section Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Perimeter", "Inlet Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Elevation", "Inlet Elevation",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' The inlet mass flow is in "kg_per_s".
            AddPctlSpropAndUprop(dpType, "Inlet_Mass_Flow_Rate", "Inlet Mass Flow Rate",
                        GlbForms.ControlType.TextBox, "mass_flow_rate", "kg_per_s", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Cross_Section_Area", "Outlet Cross Section Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Perimeter", "Outlet Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Elevation", "Outlet Elevation",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' The outlet mass flow is in "kg_per_s". It is the final property.
            AddPctlSpropAndUprop(dpType, "Outlet_Mass_Flow_Rate", "Outlet Mass Flow Rate",
                        GlbForms.ControlType.TextBox, "mass_flow_rate", "kg_per_s", "", True)

            '
            dpType.graphicRep = New GlbParts.Part.GraphicalIcon(40, 40)
            '
            dpType.SaveToFile(filePath_)
            ' Returns the saved pump definition.
            Return dpType
        End Function

#End Region

#Region " CONDENSER TYPE "

        ''' <summary>
        ''' Builds a condenser. It has the same ports as the compressor and adds the pipe-style
        ''' properties Length, Area, Perimeter, Minor_Loss, Surface_Roughness and Friction.
        ''' </summary>
        Public Shared Function Create_Condenser(ByVal filePath_ As String) As GlbParts.DynaPartType

            ' A new DynaPartType is built for a condenser.
            Dim dpType As GlbParts.DynaPartType = New GlbParts.DynaPartType()
            dpType.prtType = GlbParts.PartTypeEnum.Condenser
            dpType.name = GlbUtility.Util.getNameFromFileName(filePath_, False)
            ' The CondenserPart gets the file-derived name. Its Properties() is not read here.
            Dim prtType As CondenserPart = New CondenserPart(dpType.name)
            dpType.filePath = filePath_
            dpType.adsimForm = New GlbForms.ADSimFormProps

            '
            dpType.id = dpType.getNewID
            ' No image path is used; the graphic is a 40 by 40 icon.
            dpType.imgLocation = ""

            ' The centre port, True with number 0.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 50, dpType.NextPortKey, True, 0,
                                                        GlbConnections.Port.PortInletOutlet.InletOutlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The inlet, numbered 1.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 100, dpType.NextPortKey, False, 1,
                                                        GlbConnections.Port.PortInletOutlet.Inlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The outlet, numbered 2.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 0, dpType.NextPortKey, False, 2,
                                                        GlbConnections.Port.PortInletOutlet.Outlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))


            '
            dpType.adsimForm.title = dpType.name & " Properties"

            ' The first of eighteen properties. Name is required and starts with the file-derived
            ' name.
            AddPctlSpropAndUprop(dpType, "Name", "Name",
                        GlbForms.ControlType.TextBox, "", "", dpType.name)
            ' Heat_Rate is in "Watt".
            AddPctlSpropAndUprop(dpType, "Heat_Rate", "Heat Rate",
                        GlbForms.ControlType.TextBox, "Power", "Watt", "", True)
            ' Pressure_Ratio is unitless.
            AddPctlSpropAndUprop(dpType, "Pressure_Ratio", "Pressure Ratio",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            ' Pressure_Drop is in "Pa".
            AddPctlSpropAndUprop(dpType, "Pressure_Drop", "Pressure Drop",
                        GlbForms.ControlType.TextBox, "Pressure", "Pa", "", True)
            ' These pipe-style properties are also optional and start empty. The same list is
            ' repeated in Create_Evaporator, Create_PipeTC and Create_Boiler.
            AddPctlSpropAndUprop(dpType, "Length", "Length",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' Area is in "m2" with the unit type "Area".
            AddPctlSpropAndUprop(dpType, "Area", "Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Perimeter", "Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' Minor_Loss is unitless.
            AddPctlSpropAndUprop(dpType, "Minor_Loss", "Minor Loss",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            ' Surface_Roughness is a length in "Meter".
            AddPctlSpropAndUprop(dpType, "Surface_Roughness", "Surface Roughness",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' Friction is unitless. It is the last pipe-style value before the port-side group.
            AddPctlSpropAndUprop(dpType, "Friction", "Friction",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Cross_Section_Area", "Inlet Cross Section Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Perimeter", "Inlet Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Elevation", "Inlet Elevation",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' The inlet mass flow is in "kg_per_s".
            AddPctlSpropAndUprop(dpType, "Inlet_Mass_Flow_Rate", "Inlet Mass Flow Rate",
                        GlbForms.ControlType.TextBox, "mass_flow_rate", "kg_per_s", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Cross_Section_Area", "Outlet Cross Section Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Perimeter", "Outlet Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Elevation", "Outlet Elevation",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' The last of the eighteen properties.
            AddPctlSpropAndUprop(dpType, "Outlet_Mass_Flow_Rate", "Outlet Mass Flow Rate",
                        GlbForms.ControlType.TextBox, "mass_flow_rate", "kg_per_s", "", True)

            '
            dpType.graphicRep = New GlbParts.Part.GraphicalIcon(40, 40)
            '
            dpType.SaveToFile(filePath_)
            ' Returns the saved condenser definition.
            Return dpType
        End Function

#End Region

#Region " EVAPORATOR TYPE "

        ''' <summary>
        ''' Builds an evaporator. Its ports and property list are the same as the condenser's.
        ''' </summary>
        Public Shared Function Create_Evaporator(ByVal filePath_ As String) As GlbParts.DynaPartType

            ' A new DynaPartType is built for an evaporator. Only prtType and the part class
            ' differ from Create_Condenser.
            Dim dpType As GlbParts.DynaPartType = New GlbParts.DynaPartType()
            dpType.prtType = GlbParts.PartTypeEnum.Evaporator
            dpType.name = GlbUtility.Util.getNameFromFileName(filePath_, False)
            ' The EvaporatorPart gets the file-derived name. Its Properties() is not read here.
            Dim prtType As EvaporatorPart = New EvaporatorPart(dpType.name)
            dpType.filePath = filePath_
            dpType.adsimForm = New GlbForms.ADSimFormProps
            '
            dpType.id = dpType.getNewID
            ' No image path is used; the graphic is a 40 by 40 icon.
            dpType.imgLocation = ""

            ' The centre port at (50,50).
            dpType.lstPorts.Add(New GlbConnections.Port(50, 50, dpType.NextPortKey, True, 0,
                                                        GlbConnections.Port.PortInletOutlet.InletOutlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The inlet, at the bottom.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 100, dpType.NextPortKey, False, 1,
                                                        GlbConnections.Port.PortInletOutlet.Inlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The outlet, at the top.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 0, dpType.NextPortKey, False, 2,
                                                        GlbConnections.Port.PortInletOutlet.Outlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))


            '
            dpType.adsimForm.title = dpType.name & " Properties"

            ' Name is required and pre-filled. Everything after it is optional.
            AddPctlSpropAndUprop(dpType, "Name", "Name",
                        GlbForms.ControlType.TextBox, "", "", dpType.name)
            ' Heat_Rate is in "Watt".
            AddPctlSpropAndUprop(dpType, "Heat_Rate", "Heat Rate",
                        GlbForms.ControlType.TextBox, "Power", "Watt", "", True)
            AddPctlSpropAndUprop(dpType, "Pressure_Ratio", "Pressure Ratio",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            ' Pressure_Drop is in "Pa".
            AddPctlSpropAndUprop(dpType, "Pressure_Drop", "Pressure Drop",
                        GlbForms.ControlType.TextBox, "Pressure", "Pa", "", True)
            ' The pipe-style group starts with Length, in "Meter".
            AddPctlSpropAndUprop(dpType, "Length", "Length",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Area", "Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Perimeter", "Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' Minor_Loss is unitless.
            AddPctlSpropAndUprop(dpType, "Minor_Loss", "Minor Loss",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            AddPctlSpropAndUprop(dpType, "Surface_Roughness", "Surface Roughness",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' Friction is unitless.
            AddPctlSpropAndUprop(dpType, "Friction", "Friction",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Cross_Section_Area", "Inlet Cross Section Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Perimeter", "Inlet Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Elevation", "Inlet Elevation",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' The inlet mass flow is in "kg_per_s".
            AddPctlSpropAndUprop(dpType, "Inlet_Mass_Flow_Rate", "Inlet Mass Flow Rate",
                        GlbForms.ControlType.TextBox, "mass_flow_rate", "kg_per_s", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Cross_Section_Area", "Outlet Cross Section Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Perimeter", "Outlet Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Elevation", "Outlet Elevation",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' The last property, the outlet mass flow.
            AddPctlSpropAndUprop(dpType, "Outlet_Mass_Flow_Rate", "Outlet Mass Flow Rate",
                        GlbForms.ControlType.TextBox, "mass_flow_rate", "kg_per_s", "", True)

            '
            dpType.graphicRep = New GlbParts.Part.GraphicalIcon(40, 40)
            '
            dpType.SaveToFile(filePath_)
            ' Returns the saved evaporator definition.
            Return dpType
        End Function

#End Region

#Region " PIPETC TYPE "

        ''' <summary>
        ''' Builds a TC pipe. Its prtType is PartTypeEnum.Pipe, and its ports and property list are
        ''' the same as the condenser's.
        ''' </summary>
        Public Shared Function Create_PipeTC(ByVal filePath_ As String) As GlbParts.DynaPartType

            ' A new DynaPartType is built for a TC pipe.
            Dim dpType As GlbParts.DynaPartType = New GlbParts.DynaPartType()
            dpType.prtType = GlbParts.PartTypeEnum.Pipe
            dpType.name = GlbUtility.Util.getNameFromFileName(filePath_, False)
            ' The PipeTCPart gets the file-derived name. Its Properties() is not read here.
            Dim prtType As PipeTCPart = New PipeTCPart(dpType.name)
            dpType.filePath = filePath_
            dpType.adsimForm = New GlbForms.ADSimFormProps

            '
            dpType.id = dpType.getNewID
            ' No image path is used; the graphic is a 40 by 40 icon.
            dpType.imgLocation = ""

            ' The centre port at (50,50).
            dpType.lstPorts.Add(New GlbConnections.Port(50, 50, dpType.NextPortKey, True, 0,
                                                        GlbConnections.Port.PortInletOutlet.InletOutlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The inlet, numbered 1.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 100, dpType.NextPortKey, False, 1,
                                                        GlbConnections.Port.PortInletOutlet.Inlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The outlet, numbered 2.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 0, dpType.NextPortKey, False, 2,
                                                        GlbConnections.Port.PortInletOutlet.Outlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))


            '
            dpType.adsimForm.title = dpType.name & " Properties"

            ' Name is required and starts with the file-derived name.
            AddPctlSpropAndUprop(dpType, "Name", "Name",
                        GlbForms.ControlType.TextBox, "", "", dpType.name)
            ' Heat_Rate is in "Watt".
            AddPctlSpropAndUprop(dpType, "Heat_Rate", "Heat Rate",
                        GlbForms.ControlType.TextBox, "Power", "Watt", "", True)
            AddPctlSpropAndUprop(dpType, "Pressure_Ratio", "Pressure Ratio",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            ' Pressure_Drop is in "Pa".
            AddPctlSpropAndUprop(dpType, "Pressure_Drop", "Pressure Drop",
                        GlbForms.ControlType.TextBox, "Pressure", "Pa", "", True)
            ' Length is in "Meter".
            AddPctlSpropAndUprop(dpType, "Length", "Length",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Area", "Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Perimeter", "Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' Minor_Loss is unitless.
            AddPctlSpropAndUprop(dpType, "Minor_Loss", "Minor Loss",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            AddPctlSpropAndUprop(dpType, "Surface_Roughness", "Surface Roughness",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' Friction is unitless.
            AddPctlSpropAndUprop(dpType, "Friction", "Friction",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Cross_Section_Area", "Inlet Cross Section Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Perimeter", "Inlet Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Elevation", "Inlet Elevation",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' The inlet mass flow is in "kg_per_s".
            AddPctlSpropAndUprop(dpType, "Inlet_Mass_Flow_Rate", "Inlet Mass Flow Rate",
                        GlbForms.ControlType.TextBox, "mass_flow_rate", "kg_per_s", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Cross_Section_Area", "Outlet Cross Section Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Perimeter", "Outlet Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Elevation", "Outlet Elevation",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' The final property, the outlet mass flow in "kg_per_s".
            AddPctlSpropAndUprop(dpType, "Outlet_Mass_Flow_Rate", "Outlet Mass Flow Rate",
                        GlbForms.ControlType.TextBox, "mass_flow_rate", "kg_per_s", "", True)

            '
            dpType.graphicRep = New GlbParts.Part.GraphicalIcon(40, 40)
            '
            dpType.SaveToFile(filePath_)
            ' Returns the saved pipe definition.
            Return dpType
        End Function

#End Region

#Region " BOILER TYPE "

        ''' <summary>
        ''' Builds a boiler. Its ports and property list are the same as the condenser's.
        ''' </summary>
        Public Shared Function Create_Boiler(ByVal filePath_ As String) As GlbParts.DynaPartType

            ' A new DynaPartType is built for a boiler, with the condenser's ports and properties.
            Dim dpType As GlbParts.DynaPartType = New GlbParts.DynaPartType()
            dpType.prtType = GlbParts.PartTypeEnum.Boiler
            dpType.name = GlbUtility.Util.getNameFromFileName(filePath_, False)
            ' The BoilerPart gets the file-derived name. Its Properties() is not read here.
            Dim prtType As BoilerPart = New BoilerPart(dpType.name)
            dpType.filePath = filePath_
            dpType.adsimForm = New GlbForms.ADSimFormProps

            '
            dpType.id = dpType.getNewID
            ' No image path is used; the graphic is a 40 by 40 icon.
            dpType.imgLocation = ""

            ' The centre port at (50,50).
            dpType.lstPorts.Add(New GlbConnections.Port(50, 50, dpType.NextPortKey, True, 0,
                                                        GlbConnections.Port.PortInletOutlet.InletOutlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The inlet at the bottom.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 100, dpType.NextPortKey, False, 1,
                                                        GlbConnections.Port.PortInletOutlet.Inlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The outlet at the top.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 0, dpType.NextPortKey, False, 2,
                                                        GlbConnections.Port.PortInletOutlet.Outlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))


            '
            dpType.adsimForm.title = dpType.name & " Properties"

            ' Name is required and pre-filled.
            AddPctlSpropAndUprop(dpType, "Name", "Name",
                        GlbForms.ControlType.TextBox, "", "", dpType.name)
            ' Heat_Rate is in "Watt".
            AddPctlSpropAndUprop(dpType, "Heat_Rate", "Heat Rate",
                        GlbForms.ControlType.TextBox, "Power", "Watt", "", True)
            AddPctlSpropAndUprop(dpType, "Pressure_Ratio", "Pressure Ratio",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            ' Pressure_Drop is in "Pa".
            AddPctlSpropAndUprop(dpType, "Pressure_Drop", "Pressure Drop",
                        GlbForms.ControlType.TextBox, "Pressure", "Pa", "", True)
            ' The pipe-style group starts with Length.
            AddPctlSpropAndUprop(dpType, "Length", "Length",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Area", "Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Perimeter", "Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' Minor_Loss is unitless.
            AddPctlSpropAndUprop(dpType, "Minor_Loss", "Minor Loss",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            AddPctlSpropAndUprop(dpType, "Surface_Roughness", "Surface Roughness",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' Friction is unitless.
            AddPctlSpropAndUprop(dpType, "Friction", "Friction",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Cross_Section_Area", "Inlet Cross Section Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Perimeter", "Inlet Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Elevation", "Inlet Elevation",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' The inlet mass flow is in "kg_per_s".
            AddPctlSpropAndUprop(dpType, "Inlet_Mass_Flow_Rate", "Inlet Mass Flow Rate",
                        GlbForms.ControlType.TextBox, "mass_flow_rate", "kg_per_s", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Cross_Section_Area", "Outlet Cross Section Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Perimeter", "Outlet Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Elevation", "Outlet Elevation",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' The final property.
            AddPctlSpropAndUprop(dpType, "Outlet_Mass_Flow_Rate", "Outlet Mass Flow Rate",
                        GlbForms.ControlType.TextBox, "mass_flow_rate", "kg_per_s", "", True)
            '
            dpType.graphicRep = New GlbParts.Part.GraphicalIcon(40, 40)
            '
            dpType.SaveToFile(filePath_)
            ' Returns the saved boiler definition.
            Return dpType
        End Function

#End Region

#Region " VALVE TYPE "

        ''' <summary>
        ''' Builds a valve. It has the same three ports as the other TC parts but no Heat_Rate,
        ''' Efficiency, Power or pipe geometry beyond Minor_Loss.
        ''' </summary>
        Public Shared Function Create_Valve(ByVal filePath_ As String) As GlbParts.DynaPartType

            ' A new DynaPartType is built for a valve.
            Dim dpType As GlbParts.DynaPartType = New GlbParts.DynaPartType()
            dpType.prtType = GlbParts.PartTypeEnum.Valve
            dpType.name = GlbUtility.Util.getNameFromFileName(filePath_, False)
            ' The ValvePart gets the file-derived name. Its Properties() is not read here.
            Dim prtType As ValvePart = New ValvePart(dpType.name)
            dpType.filePath = filePath_
            dpType.adsimForm = New GlbForms.ADSimFormProps

            '
            dpType.id = dpType.getNewID
            ' No image path is used; the graphic is a 40 by 40 icon.
            dpType.imgLocation = ""

            ' The centre port at (50,50).
            dpType.lstPorts.Add(New GlbConnections.Port(50, 50, dpType.NextPortKey, True, 0,
                                                        GlbConnections.Port.PortInletOutlet.InletOutlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The inlet, numbered 1.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 100, dpType.NextPortKey, False, 1,
                                                        GlbConnections.Port.PortInletOutlet.Inlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The outlet, numbered 2.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 0, dpType.NextPortKey, False, 2,
                                                        GlbConnections.Port.PortInletOutlet.Outlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))


            '
            dpType.adsimForm.title = dpType.name & " Properties"

            ' Name is required and pre-filled. The valve has twelve properties in all.
            AddPctlSpropAndUprop(dpType, "Name", "Name",
                        GlbForms.ControlType.TextBox, "", "", dpType.name)
            ' The property order here matches ValvePart.Properties().
            AddPctlSpropAndUprop(dpType, "Pressure_Ratio", "Pressure Ratio",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            ' Pressure_Drop is in "Pa".
            AddPctlSpropAndUprop(dpType, "Pressure_Drop", "Pressure Drop",
                        GlbForms.ControlType.TextBox, "Pressure", "Pa", "", True)
            ' Minor_Loss is the only pipe-style value the valve keeps. It is unitless.
            AddPctlSpropAndUprop(dpType, "Minor_Loss", "Minor Loss",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Cross_Section_Area", "Inlet Cross Section Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Perimeter", "Inlet Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_Elevation", "Inlet Elevation",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' The inlet mass flow is in "kg_per_s".
            AddPctlSpropAndUprop(dpType, "Inlet_Mass_Flow_Rate", "Inlet Mass Flow Rate",
                        GlbForms.ControlType.TextBox, "mass_flow_rate", "kg_per_s", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Cross_Section_Area", "Outlet Cross Section Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Perimeter", "Outlet Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_Elevation", "Outlet Elevation",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' The last of the twelve properties.
            AddPctlSpropAndUprop(dpType, "Outlet_Mass_Flow_Rate", "Outlet Mass Flow Rate",
                        GlbForms.ControlType.TextBox, "mass_flow_rate", "kg_per_s", "", True)

            '
            dpType.graphicRep = New GlbParts.Part.GraphicalIcon(40, 40)
            '
            dpType.SaveToFile(filePath_)
            ' Returns the saved valve definition.
            Return dpType
        End Function

#End Region

#Region " HEAT EXCHANGER TYPE "

        ''' <summary>
        ''' Builds a heat exchanger with two separate flow paths and no centre port. Port 1 to port
        ''' 2 runs vertically, and port 3 to port 4 runs horizontally.
        ''' </summary>
        Public Shared Function Create_HeatExchanger(ByVal filePath_ As String) As GlbParts.DynaPartType

            ' A new DynaPartType is built for a heat exchanger.
            Dim dpType As GlbParts.DynaPartType = New GlbParts.DynaPartType()
            dpType.prtType = GlbParts.PartTypeEnum.HeatExchanger
            dpType.name = GlbUtility.Util.getNameFromFileName(filePath_, False)
            ' The HeatExchangerPart gets the file-derived name. Its Properties() is not read here,
            ' and its order differs from the one used below.
            Dim prtType As HeatExchangerPart = New HeatExchangerPart(dpType.name)
            dpType.filePath = filePath_
            dpType.adsimForm = New GlbForms.ADSimFormProps

            '
            dpType.id = dpType.getNewID
            ' No image path is used; the graphic is a 40 by 40 icon.
            dpType.imgLocation = ""

            ' The ports are created first and given display names before they are added to
            ' lstPorts. NextPortKey is called in creation order: port1, port2, port3, port4.
            Dim port1 As GlbConnections.Port = New GlbConnections.Port(50, 100, dpType.NextPortKey, False, 1,
                                                        GlbConnections.Port.PortInletOutlet.Inlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False)
            ' displayName gives the port a readable label. "In 1" marks the inlet of path 1.
            port1.displayName = "In 1"
            ' Path 1's outlet sits at the top, directly above its inlet.
            Dim port2 As GlbConnections.Port = New GlbConnections.Port(50, 0, dpType.NextPortKey, False, 2,
                                                        GlbConnections.Port.PortInletOutlet.Outlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False)
            port2.displayName = "Out 1"
            ' Path 2's inlet sits at the left edge, at (0,50).
            Dim port3 As GlbConnections.Port = New GlbConnections.Port(0, 50, dpType.NextPortKey, False, 3,
                                                        GlbConnections.Port.PortInletOutlet.Inlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False)
            port3.displayName = "In 2"
            ' Path 2's outlet sits at the right edge, at (100,50), opposite its inlet.
            Dim port4 As GlbConnections.Port = New GlbConnections.Port(100, 50, dpType.NextPortKey, False, 4,
                                                        GlbConnections.Port.PortInletOutlet.Outlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False)
            ' The labels run from "In 1" to "Out 2" and follow the port numbers 1 to 4.
            port4.displayName = "Out 2"
            ' The ports are added in the same order their keys were taken.
            dpType.lstPorts.Add(port1)
            ' lstPorts order matches the port numbers: 1, 2, 3, 4.
            dpType.lstPorts.Add(port2)
            dpType.lstPorts.Add(port3)
            ' Four ports in all, none at the centre.
            dpType.lstPorts.Add(port4)


            '
            dpType.adsimForm.title = dpType.name & " Properties"

            ' Name is required and starts with the file-derived name.
            AddPctlSpropAndUprop(dpType, "Name", "Name",
                        GlbForms.ControlType.TextBox, "", "", dpType.name)
            ' The path and HX type fields are required, with an empty default. No unit or
            ' control-type lookup is applied to them.
            AddPctlSpropAndUprop(dpType, "Flow_Path_Type_1", "Flow Path Type 1",
                        GlbForms.ControlType.TextBox, "", "", "")
            ' Flow_Path_Type_2 comes right after Flow_Path_Type_1, so the saved order differs from
            ' HeatExchangerPart.Properties().
            AddPctlSpropAndUprop(dpType, "Flow_Path_Type_2", "Flow Path Type 2",
                        GlbForms.ControlType.TextBox, "", "", "")
            AddPctlSpropAndUprop(dpType, "HX_Type_1", "HX Type 1",
                        GlbForms.ControlType.TextBox, "", "", "")
            ' HX_Type_2 is the last of the four required type fields.
            AddPctlSpropAndUprop(dpType, "HX_Type_2", "HX Type 2",
                        GlbForms.ControlType.TextBox, "", "", "")
            ' Number_Of_Shells is required and defaults to "1". It is the only heat-exchanger
            ' property with a non-empty default apart from Name.
            AddPctlSpropAndUprop(dpType, "Number_Of_Shells", "Number of Shells",
                        GlbForms.ControlType.TextBox, "", "", "1")
            ' NTU, UA_Coefficient, Epsilon and Heat_Rate_Between_Paths are all optional, so any of
            ' them can be left unchecked on the form.
            AddPctlSpropAndUprop(dpType, "NTU", "NTU",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            ' UA_Coefficient uses the unit type "Heat_Capacity_Rate" with the unit "W_per_C".
            AddPctlSpropAndUprop(dpType, "UA_Coefficient", "UA Coefficient",
                        GlbForms.ControlType.TextBox, "Heat_Capacity_Rate", "W_per_C", "", True)
            ' Epsilon is unitless and optional.
            AddPctlSpropAndUprop(dpType, "Epsilon", "Epsilon",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            ' The heat rate between the paths is in "Watt".
            AddPctlSpropAndUprop(dpType, "Heat_Rate_Between_Paths", "Heat Rate between Paths",
                        GlbForms.ControlType.TextBox, "Power", "Watt", "", True)
            ' The path-1 group starts with the pressure drop, in "Pa".
            AddPctlSpropAndUprop(dpType, "Pressure_Drop_1", "Pressure Drop 1",
                        GlbForms.ControlType.TextBox, "Pressure", "Pa", "", True)
            ' Length_1 comes before Area_1 here, whereas Properties() lists Area_1 first.
            AddPctlSpropAndUprop(dpType, "Length_1", "Length 1",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Area_1", "Area 1",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Perimeter_1", "Perimeter 1",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Surface_Roughness_1", "Surface Roughness 1",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' Friction_1 is unitless.
            AddPctlSpropAndUprop(dpType, "Friction_1", "Friction 1",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            AddPctlSpropAndUprop(dpType, "Minor_Loss_1", "Minor Loss 1",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            ' The path-2 group repeats the path-1 layout with "_2" names.
            AddPctlSpropAndUprop(dpType, "Pressure_Drop_2", "Pressure Drop 2",
                        GlbForms.ControlType.TextBox, "Pressure", "Pa", "", True)
            AddPctlSpropAndUprop(dpType, "Length_2", "Length 2",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Area_2", "Area 2",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Perimeter_2", "Perimeter 2",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Surface_Roughness_2", "Surface Roughness 2",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' Friction_2 is unitless.
            AddPctlSpropAndUprop(dpType, "Friction_2", "Friction 2",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            AddPctlSpropAndUprop(dpType, "Minor_Loss_2", "Minor Loss 2",
                        GlbForms.ControlType.TextBox, "", "", "", True)
            ' The sixteen port-side properties start here: inlet 1, outlet 1, inlet 2, then outlet
            ' 2.
            AddPctlSpropAndUprop(dpType, "Inlet_1_Cross_Section_Area", "Inlet 1 Cross Section Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_1_Perimeter", "Inlet 1 Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_1_Elevation", "Inlet 1 Elevation",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' The inlet 1 mass flow is in "kg_per_s".
            AddPctlSpropAndUprop(dpType, "Inlet_1_Mass_Flow_Rate", "Inlet 1 Mass Flow Rate",
                        GlbForms.ControlType.TextBox, "mass_flow_rate", "kg_per_s", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_1_Cross_Section_Area", "Outlet 1 Cross Section Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_1_Perimeter", "Outlet 1 Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_1_Elevation", "Outlet 1 Elevation",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_1_Mass_Flow_Rate", "Outlet 1 Mass Flow Rate",
                        GlbForms.ControlType.TextBox, "mass_flow_rate", "kg_per_s", "", True)
            ' The path-2 inlet group, for the port labelled "In 2".
            AddPctlSpropAndUprop(dpType, "Inlet_2_Cross_Section_Area", "Inlet 2 Cross Section Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_2_Perimeter", "Inlet 2 Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_2_Elevation", "Inlet 2 Elevation",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Inlet_2_Mass_Flow_Rate", "Inlet 2 Mass Flow Rate",
                        GlbForms.ControlType.TextBox, "mass_flow_rate", "kg_per_s", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_2_Cross_Section_Area", "Outlet 2 Cross Section Area",
                        GlbForms.ControlType.TextBox, "Area", "m2", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_2_Perimeter", "Outlet 2 Perimeter",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            AddPctlSpropAndUprop(dpType, "Outlet_2_Elevation", "Outlet 2 Elevation",
                        GlbForms.ControlType.TextBox, "Length", "Meter", "", True)
            ' The last of the forty properties.
            AddPctlSpropAndUprop(dpType, "Outlet_2_Mass_Flow_Rate", "Outlet 2 Mass Flow Rate",
                        GlbForms.ControlType.TextBox, "mass_flow_rate", "kg_per_s", "", True)

            '
            dpType.graphicRep = New GlbParts.Part.GraphicalIcon(40, 40)
            '
            dpType.SaveToFile(filePath_)
            ' Returns the saved heat-exchanger definition.
            Return dpType
        End Function

#End Region

#Region " MIXING CHAMBER TYPE "

        ''' <summary>
        ''' Builds a mixing chamber with two inlets (1 and 3) at the bottom corners and one outlet
        ''' (2) at the top. Name is its only property.
        ''' </summary>
        Public Shared Function Create_MixingChamber(ByVal filePath_ As String) As GlbParts.DynaPartType

            ' A new DynaPartType is built for a mixing chamber.
            Dim dpType As GlbParts.DynaPartType = New GlbParts.DynaPartType()
            dpType.prtType = GlbParts.PartTypeEnum.MixingChamber
            dpType.name = GlbUtility.Util.getNameFromFileName(filePath_, False)
            ' The MixingChamberPart gets the file-derived name. Its Properties() is not read here.
            Dim prtType As MixingChamberPart = New MixingChamberPart(dpType.name)
            dpType.filePath = filePath_
            dpType.adsimForm = New GlbForms.ADSimFormProps

            '
            dpType.id = dpType.getNewID
            ' No image path is used; the graphic is a 40 by 40 icon.
            dpType.imgLocation = ""

            ' The centre port at (50,50), with True and number 0, the same as the other TC parts.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 50, dpType.NextPortKey, True, 0,
                                                        GlbConnections.Port.PortInletOutlet.InletOutlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The inlets are numbered 1 and 3, so the outlet keeps number 2, matching the other TC
            ' parts.
            dpType.lstPorts.Add(New GlbConnections.Port(0, 100, dpType.NextPortKey, False, 1,
                                                        GlbConnections.Port.PortInletOutlet.Inlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The single outlet at the top is numbered 2.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 0, dpType.NextPortKey, False, 2,
                                                        GlbConnections.Port.PortInletOutlet.Outlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The second inlet is added last, so it takes the last NextPortKey value among this
            ' part's ports.
            dpType.lstPorts.Add(New GlbConnections.Port(100, 100, dpType.NextPortKey, False, 3,
                                            GlbConnections.Port.PortInletOutlet.Inlet,
                                            GlbConnections.Port.PortShape.Rectangular, "", False))

            '
            dpType.adsimForm.title = dpType.name & " Properties"

            ' Name is the only property, giving one control, one solver prop and one user prop.
            AddPctlSpropAndUprop(dpType, "Name", "Name",
                        GlbForms.ControlType.TextBox, "", "", dpType.name)
            '
            dpType.graphicRep = New GlbParts.Part.GraphicalIcon(40, 40)
            '
            dpType.SaveToFile(filePath_)
            ' Returns the saved mixing-chamber definition.
            Return dpType
        End Function

#End Region

#Region " DIVIDER TYPE "

        ''' <summary>
        ''' Builds a divider with one inlet (1) at the bottom and two outlets (2 and 3) at the top
        ''' corners. Name is its only property.
        ''' </summary>
        Public Shared Function Create_Divider(ByVal filePath_ As String) As GlbParts.DynaPartType

            ' A new DynaPartType is built for a divider.
            Dim dpType As GlbParts.DynaPartType = New GlbParts.DynaPartType()
            dpType.prtType = GlbParts.PartTypeEnum.Divider
            dpType.name = GlbUtility.Util.getNameFromFileName(filePath_, False)
            ' The DividerPart gets the file-derived name. Its Properties() is not read here.
            Dim prtType As DividerPart = New DividerPart(dpType.name)
            dpType.filePath = filePath_
            dpType.adsimForm = New GlbForms.ADSimFormProps

            '
            dpType.id = dpType.getNewID
            ' No image path is used; the graphic is a 40 by 40 icon.
            dpType.imgLocation = ""

            ' The centre port at (50,50), with True and number 0.
            dpType.lstPorts.Add(New GlbConnections.Port(50, 50, dpType.NextPortKey, True, 0,
                                                        GlbConnections.Port.PortInletOutlet.InletOutlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The divider mirrors the mixing chamber: one inlet splits into the outlets at (0,0)
            ' and (100,0).
            dpType.lstPorts.Add(New GlbConnections.Port(50, 100, dpType.NextPortKey, False, 1,
                                                        GlbConnections.Port.PortInletOutlet.Inlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The outlets are numbered 2 and 3, so the inlet keeps number 1, as in the other TC
            ' parts.
            dpType.lstPorts.Add(New GlbConnections.Port(0, 0, dpType.NextPortKey, False, 2,
                                                        GlbConnections.Port.PortInletOutlet.Outlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))
            ' The second outlet, at the top right, is numbered 3 and is the last port added.
            dpType.lstPorts.Add(New GlbConnections.Port(100, 0, dpType.NextPortKey, False, 3,
                                                        GlbConnections.Port.PortInletOutlet.Outlet,
                                                        GlbConnections.Port.PortShape.Rectangular, "", False))


            '
            dpType.adsimForm.title = dpType.name & " Properties"

            ' Name is the only property, and it starts with the file-derived name.
            AddPctlSpropAndUprop(dpType, "Name", "Name",
                        GlbForms.ControlType.TextBox, "", "", dpType.name)
            '
            dpType.graphicRep = New GlbParts.Part.GraphicalIcon(40, 40)
            '
            dpType.SaveToFile(filePath_)
            ' Returns the saved divider definition.
            Return dpType
        End Function

#End Region

    End Class


End Module

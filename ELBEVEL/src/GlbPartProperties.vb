''' <summary>
''' The value of a part's user property together with the unit it was entered in. UserProp.setProp
''' makes one subclass per unit type.
''' </summary>
Public Module GlbPartProperties

    ''' <summary>
    ''' setUnit does not convert value: callers set the unit and then the value, or copy both.
    ''' Unitless and string properties have no unit type, so they keep no unit and convert nothing.
    ''' </summary>
    <Serializable()> Public MustInherit Class clsPartProperty
        Public value As String
        Private unitUsed As GlbUnit.Unit

        ''' <summary>
        ''' The unit type of getLstUnits is the class name after "prp", its words joined by "_":
        ''' prpHeatPerLength gives "heat_per_length".
        ''' </summary>
        Private ReadOnly Property unitType() As String
            Get
                If TypeOf Me Is prpUnitless OrElse TypeOf Me Is prpString Then Return Nothing
                Return Text.RegularExpressions.Regex.Replace(Me.GetType.Name.Substring(3), "(?<=.)([A-Z])", "_$1").ToLower
            End Get
        End Property

        Public Sub setUnit(ByVal u As GlbUnit.Unit)
            If unitType IsNot Nothing Then unitUsed = u
        End Sub

        Public Function getUnit() As GlbUnit.Unit
            Return unitUsed
        End Function

        ''' <summary>
        ''' The unit's name, or "" with no unit, as UserProp.UnitName.
        ''' </summary>
        Public ReadOnly Property unit() As String
            Get
                If unitUsed Is Nothing Then Return ""
                Return unitUsed.name
            End Get
        End Property

        ''' <summary>
        ''' The units of this type in the setup's unit library, or Nothing without a unit type.
        ''' </summary>
        Public Function Units() As List(Of GlbUnit.Unit)
            If unitType Is Nothing Then Return Nothing
            Return GlbUnit.Unit.getLstUnits(unitType)
        End Function

        ''' <summary>
        ''' In SI; an expression such as "Ambient[Celsius]" comes back as an expression in SI.
        ''' </summary>
        Public ReadOnly Property si_value() As String
            Get
                Return Util.Get_SI_Value(value, unitUsed)
            End Get
        End Property
    End Class

    <Serializable()> Public Class prpTemperature
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpForce
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpArea
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpPressure
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpVelocity
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpHeatPerLength
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpAcceleration
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpPower
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpLength
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpUnitless
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpMass
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpString
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpAngularVelocity
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpAngle
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpFrequency
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpHeatCapacity
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpSpecificHeat
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpMassFlowRate
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpVolumetricFlowRate
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpResistance
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpVolume
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpConductivity
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpTime
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpEnergy
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpSpecificVolume
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpEnergyPerMass
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpDensity
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpViscosity
        Inherits clsPartProperty
    End Class
    <Serializable()> Public Class prpHeatCapacityRate
        Inherits clsPartProperty
    End Class

End Module

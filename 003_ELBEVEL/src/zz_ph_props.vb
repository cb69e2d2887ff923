Public Module GlbPartProperties
    <Serializable()> Public Class clsPartProperty
        Public value As String
        Public Sub setUnit(ByVal u As GlbUnit.Unit)
        End Sub
        Public ReadOnly Property si_value As Single
            Get
                Return 0
            End Get
        End Property
        Public Function getUnit() As GlbUnit.Unit
            Return Nothing
        End Function
        Public Function Units() As List(Of GlbUnit.Unit)
            Return Nothing
        End Function
        Public ReadOnly Property unit As String
            Get
                Return Nothing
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

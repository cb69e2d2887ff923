Imports ELBEVEL
Imports ELBEVEL.GlbParts
Imports ELBEVEL.GlbUtility
Imports ELBEVEL.GlbPartProperties

Public Class PartPropertyTests
    Public Sub New()
        GlbUnit.CreateDefaultUnitsIfNeeded()
    End Sub

    Private Shared Function NewProp(ByVal unitType As String, ByVal unitName As String, ByVal value As String) As UserProp
        ' An empty unit name gives a unit of Nothing, as used for unitless and string props.
        Dim u As GlbUnit.Unit = If(unitName = "", Nothing, GlbUnit.Unit.getUnit(unitName, unitType))
        Dim up As New UserProp("p", unitType, u, value)
        ' setProp builds prtProp for the unit type. The tests read its concrete type, unit and SI
        ' value only after this call.
        up.setProp()
        Return up
    End Function

    <Fact>
    Public Sub TemperatureInFahrenheitGivesTheSIValueOfItsUnit()
        Dim up = NewProp("temperature", "Fahrenheit", "212")
        Dim f = up.unitUsed
        Assert.IsType(Of prpTemperature)(up.prtProp)
        ' The SI value is the entered value times the unit's multiplier plus its constant, so 212
        ' Fahrenheit gives a prtProp SI value of 100 to two places.
        Assert.Equal(212 * f.conversionMult + f.conversionConst, up.si_value, 3)
        Assert.Equal(100.0, CDbl(up.prtProp.si_value), 2)
    End Sub

    <Fact>
    Public Sub UnitlessAndStringKeepTheirValues()
        Dim n = NewProp("[unitless]", "", "2.5")
        ' Setting a unit on a unitless prop leaves its unit empty and its value at 2.5.
        n.prtProp.setUnit(GlbUnit.Unit.getUnit("kPa", "pressure"))
        Assert.Equal("", n.prtProp.unit)
        Assert.Equal(2.5F, n.si_value)
        Dim s = NewProp("string", "", "R134a")
        Assert.IsType(Of prpString)(s.prtProp)
        Assert.Equal("R134a", s.prtProp.value)
        ' A string prop has no unit list, so Units returns Nothing.
        Assert.Null(s.prtProp.Units())
    End Sub

    <Fact>
    Public Sub PressureOffersThePressureUnits()
        Dim units = NewProp("pressure", "Pa", "1").prtProp.Units()
        ' The offered units are exactly the setup's pressure list, and each of them has the
        ' pressure type.
        Assert.Equal(GlbInterfaceSetup.iSetup.units.pressureUnits, units)
        Assert.Contains(units, Function(u) u.name = "psi")
        Assert.All(units, Sub(u) Assert.Equal("pressure", u.type))
    End Sub

    ' The properties form fills the unit list from the prop (setCboUnitFromUprop) and its OK
    ' button stores each control through Util.setPropVal.
    <Fact>
    Public Sub PropertiesFormStoresValueAndUnit()
        Dim prt As New Part()
        Dim up = NewProp("pressure", "Pa", "1")
        up.name = "Pressure"
        prt.userProps.Add(up)
        Dim pctl As New GlbForms.PartControl(GlbForms.ControlType.TextBox, "Pressure", "Pressure")
        pctl.cboUnit = New Windows.Forms.ComboBox
        ' Fills the combo from the prop's unit type, so kPa is among its items before it is
        ' selected.
        Util.setCboUnitFromUprop(up, pctl.cboUnit)
        pctl.cboUnit.SelectedItem = GlbUnit.Unit.getUnit("kPa", "pressure")
        pctl.value = "5"
        ' setPropVal copies the text and the chosen unit into the user prop whose name matches the
        ' control. For example, 5 kPa gives an SI value of 5000.
        Util.setPropVal(prt, pctl)
        Assert.Equal("5", up.value)
        Assert.Equal("kPa", up.UnitName)
        Assert.Equal(5000.0F, up.si_value)
    End Sub
End Class

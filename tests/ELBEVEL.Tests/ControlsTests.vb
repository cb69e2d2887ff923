Imports System.Drawing
Imports System.Windows.Forms
Imports ELBEVEL

Public Class ControlsTests
    ' Buttons only click while their form shows.
    Private Shared Function Host(ByVal ctl As Control) As Form
        ' The caller owns the returned form and disposes it with Using, which also disposes the
        ' hosted control, so each test leaves no open window behind.
        Dim frm As New Form
        frm.Controls.Add(ctl)
        frm.Show()
        Return frm
    End Function

    <Fact>
    Public Sub CalculatorPastesPartPropertyAndWritesItBack()
        ' The part carries a single user property, Length, which is the name the calculator's
        ' property list offers for selection below.
        Dim prt As New GlbParts.Part
        prt.userProps.Add(New GlbParts.UserProp("Length", "", "", "1"))
        ' The text box starts as "2*", so inserting the property name at the end and applying
        ' gives the expected "2*Length".
        Dim txt As New TextBox With {.Text = "2*"}
        ' Docking needs the main window, which cannot be made here; the calculator is made first.
        Try : GlbForms.ShowCalc(txt, prt, ctlCalculator.calcValueType.SolverProp) : Catch : End Try
        Dim calc As ctlCalculator = GlbForms.currentCalc
        Using frm As Form = Host(calc)
            ' As ShowCalc does once docked: the caret after the pasted text.
            calc.expression.SelectionStart = calc.expression.TextLength
            ' Insert adds the selected property name into the expression at the caret, and Apply
            ' writes the whole expression back to the text box given to ShowCalc.
            calc.lstProps.SelectedItem = "Length"
            calc.btnInsert.PerformClick()
            calc.btnApply.PerformClick()
        End Using
        Assert.Equal("2*Length", txt.Text)
    End Sub

    <Fact>
    Public Sub ColumnSorterSortsNumbersBothWays()
        ' Column 1 holds the numbers as text; compared as strings "100" would come before "9", so
        ' the expected order 9, 10, 100 shows the sorter compares the values as numbers.
        Dim lv As New ListView
        For Each v In {"10", "9", "100"}
            lv.Items.Add(New ListViewItem({"p" & v, v}))
        Next
        Dim sorter As New ListViewColumnSorter With {.SortColumn = 1, .Order = SortOrder.Ascending}
        Using frm As Form = Host(lv)
            lv.ListViewItemSorter = sorter
            lv.Sort()
            Assert.Equal({"9", "10", "100"}, lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray())
            ' Only Order changes on the same sorter, and a second Sort reverses the rows, so the
            ' sorter reads Order each time it compares.
            sorter.Order = SortOrder.Descending
            lv.Sort()
            Assert.Equal({"100", "10", "9"}, lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub HSLFilterHuesAndRecolouring()
        ' Pure red, green and blue give hues of 0, 120 and 240 degrees.
        Assert.Equal(0.0, HSLFilter.GetHueFromRGB(255, 0, 0))
        Assert.Equal(120.0, HSLFilter.GetHueFromRGB(0, 255, 0))
        Assert.Equal(240.0, HSLFilter.GetHueFromRGB(0, 0, 255))
        ' Only pixel (1, 1) is given a colour, the reddish (200, 40, 40).
        Dim bmp As New Bitmap(2, 2)
        bmp.SetPixel(1, 1, Color.FromArgb(255, 200, 40, 40))
        ' A hue of 120 turns (200, 40, 40) into (40, 200, 40): the channel values stay the same
        ' and only move from red to green.
        Dim filter As New HSLFilter With {.Hue = 120}
        Dim cl As Color = CType(filter.ExecuteFilter(bmp), Bitmap).GetPixel(1, 1)
        Assert.Equal(120.0, HSLFilter.GetHueFromRGB(cl.R, cl.G, cl.B))
        Assert.Equal(Color.FromArgb(255, 40, 200, 40), cl)
    End Sub

    <Fact>
    Public Sub SensorPanelAddsSensorToModel()
        ' The setup is loaded and a new model is set, so its sensors list starts empty and Single
        ' below finds only the sensor the panel creates.
        GlbLoadSave.LoadSetup()
        GlbMain.CMod = New GlbModel.Model
        ' The SetPressureRef part gives the sensor a global key to refer to.
        Dim prt As New GlbParts.Part("SetPressureRef")
        GlbMain.CMod.addPart(prt)
        Dim ctl As New ctlSensors
        Using frm As Form = Host(ctl)
            ctl.rdbCreate.Checked = True
            ctl.txtName.Text = "s1"
            ctl.txtGlbPartKey.Text = prt.GlobalKey
            ' Index 1 of the object type list gives FlowBar, as the last assertion checks.
            ctl.cboSensorObjType.SelectedIndex = 1
            ctl.btnApply.PerformClick()
        End Using
        Dim s As GlbSensor.Sensor = GlbMain.CMod.sensors.Single()
        Assert.Equal({"s1", prt.GlobalKey}, {s.name, s.objectGlbPartKey})
        Assert.Equal(GlbSensor.Sensor.SensorObjType.FlowBar, s.sensObjType)
    End Sub
End Class
